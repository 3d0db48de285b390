' Opens listing reports for several modules by pairing a module-specific report component, which
' builds the report's SQL, temp tables, columns and filter definitions, with a SydeNia designer
' that runs the report. Every public sub follows the same order. First comes a start check, and in
' most subs a report-server check, either of which can end the sub early. Then come InitPass and
' the build call on the component, copying its outputs and transaction type into locals, and
' filling an MITAREXRptProperties object. Last, InitPass runs on the designer, everything is
' handed over, headers are set and Go is called.
Imports GalraNo.[Shared]
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.MainApplication.Common
Imports VB = Microsoft.VisualBasic

Partial Public Module modReportListings

#Region "Miscellaneous Module"

    ''' <summary>
    ''' Builds and shows the ERA Import Posting report from the temp table named by sTempTable, with
    ''' sTitle as the second header line. When oBBPReportSettings is supplied, its printer and
    ''' export values are copied into the report properties and the object is also given to the
    ''' designer. When it is Nothing, neither step runs.
    ''' </summary>
    Public Sub MMRptElectRemitList(ByRef sTitle As String, ByRef sTempTable As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        ' These arrays start as Nothing and get their contents only from the component calls
        ' below, so those calls must come before the designer block that passes the arrays on.
        Dim oReportSQL() As MITAREXTransTSType = Nothing
        Dim oReportTempTables() As BelraVo = Nothing
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportFilter() As Byte = Nothing
        ' The designer is created here but is not given InitPass until after the component has
        ' built the report and the properties are filled.
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties
        Dim bCheck As Boolean

        Dim oClaimRpts As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        '---------------------------------------------------------------------
        bCheck = MMStartReport("ERA Import Posting")
        ' When MMStartReport returns False the sub leaves before any component or designer work,
        ' and the mouse pointer reset at the end is skipped as well.
        If Not bCheck Then Exit Sub
        InitPass(oClaimRpts)
        With oClaimRpts
            ' The temp table name is assigned before the build call, so it is already set on the
            ' component when MMRptElectRemitList runs.
            .TempTable = sTempTable
            ' Builds the report inside the component. The TransSQL, TempTables, ReportColumns and
            ' ReportFilterSQLType calls that follow read what this build produced, so they stay
            ' after it.
            .MMRptElectRemitList(sTitle)

            .TransSQL(oReportSQL)
            .TempTables(oReportTempTables)
            .ReportColumns(oReportColumns)
            .ReportFilterSQLType(oReportFilter)
            ' This replaces the MITAREXTransType created at declaration, so the designer gets the
            ' component's transaction type.
            oRptTrans = .TransType
        End With
        '---------------------------------------------------------------------
        With oRptProperties
            ' ReportName and ReportOrigName get the same text, which also matches the
            ' MMStartReport title and the first header row.
            .ReportName = "ERA Import Posting"
            .ReportOrigName = "ERA Import Posting"
            ' Sub-totals with a count are turned on, using the "Totals for " prefix for group rows
            ' and "TOTALS" for the report total; the patient pay report below uses the same three
            ' values.
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            .ReportType = clERAImportPosting
            ' DrillColumn 26 with clDrillToPatient sets up drilling to the patient; the patient
            ' pay report uses the same pair.
            .DrillColumn = 26
            .DrillType = clDrillToPatient

            ' All eleven printer and export values are copied together in this one block, so a
            ' supplied settings object has every one of them applied to the properties.
            If oBBPReportSettings IsNot Nothing Then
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
        '---------------------------------------------------------------------
        InitPass(oReportDesigner)
        ' Within this block the transaction type and properties are set first, then the temp
        ' tables, SQL, filter type and columns, and the header and footer rows last, with Go as
        ' the final call.
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .SetReportTempTable(oReportTempTables)
            .ReportSQL(oReportSQL)
            .ReportFilterSQLType(oReportFilter)
            ' Assigned only when supplied, so a Nothing argument never replaces the designer's
            ' BBPReportSettings value.
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .ReportColumns(oReportColumns)
            ' Row 1 holds the fixed report name and row 2 the caller's title. In every call in
            ' this module the last argument is 1 for headers and 0 for the footer.
            .SetReportHeader(1, "ERA Import Posting", 1)
            .SetReportHeader(2, sTitle, 1)
            .SetReportFooter(1, "Confidential", 0)
            ' Go is the last designer call in every sub here, after all inputs have been set.
            .Go()
        End With
        '---------------------------------------------------------------------
        SetMousePointer("UNSET")
    End Sub

    ''' <summary>
    ''' Follows the same flow as MMRptElectRemitList for the Patient Pay Import Posting report. It
    ''' has no printer or export settings parameter, so the properties get no Setting values and the
    ''' designer is never given BBP settings here.
    ''' </summary>
    Public Sub MMRptElectRemitPatPay(ByRef sTitle As String, ByRef sTempTable As String)
        Dim oReportSQL() As MITAREXTransTSType = Nothing
        Dim oReportTempTables() As BelraVo = Nothing
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportFilter() As Byte = Nothing
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties
        Dim bCheck As Boolean

        Dim oClaimRpts As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        '---------------------------------------------------------------------
        bCheck = MMStartReport("Patient Pay Import Posting")
        If Not bCheck Then Exit Sub
        InitPass(oClaimRpts)
        With oClaimRpts
            .TempTable = sTempTable
            ' The temp table name is set before this build call, matching the order in the ERA
            ' report above.
            .MMRptElectRemitPatPay(sTitle)

            .TransSQL(oReportSQL)
            .TempTables(oReportTempTables)
            .ReportColumns(oReportColumns)
            .ReportFilterSQLType(oReportFilter)
            ' Like the ERA report, the designer receives the component's transaction type rather
            ' than the one created at declaration.
            oRptTrans = .TransType
        End With
        '---------------------------------------------------------------------
        With oRptProperties
            .ReportName = "Patient Pay Import Posting"
            .ReportOrigName = "Patient Pay Import Posting"
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            ' Apart from the names and the missing BBP settings, clPatientPayImportPosting is the
            ' only property value that differs from the ERA report.
            .ReportType = clPatientPayImportPosting
            .DrillColumn = 26
            .DrillType = clDrillToPatient
        End With
        '---------------------------------------------------------------------
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .SetReportTempTable(oReportTempTables)
            .ReportSQL(oReportSQL)
            .ReportFilterSQLType(oReportFilter)
            .ReportColumns(oReportColumns)
            .SetReportHeader(1, "Patient Pay Import Posting", 1)
            .SetReportHeader(2, sTitle, 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        '---------------------------------------------------------------------
        SetMousePointer("UNSET")
    End Sub

#End Region

#Region "File Maintenance Module"

    '--------------------------------------------------------------------------------
    '   Procedure:      MMRptPracticeList
    '   Description:    Report details the practices that are set up within the 
    '                   system.
    '   Parameters:     none
    '--------------------------------------------------------------------------------
    Public Sub MMRptPracticeList()
        ' Only the column array and the transaction type are taken from the component. No SQL,
        ' temp table or filter arrays are declared, so the designer is given none of them.
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties

        Dim oFileMaintRpts As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ' The report-server check comes first. When it returns True the sub leaves before
        ' MMStartReport is ever called.
        If MMUseReportServer(RPT_PRACTICE_LIST, "Practice Listing") Then Exit Sub
        If Not MMStartReport("Practice Listing") Then Exit Sub
        InitPass(oFileMaintRpts)
        With oFileMaintRpts
            ' The build call must come before ReportColumns and TransType, which read its result.
            .MMRptPracticeList()
            .ReportColumns(oReportColumns)
            oRptTrans = .TransType
        End With
        '
        '---------------------------------------------------------------------
        With oRptProperties
            ' Drilling opens the drilldown form. No subtotal, total text or pre-filter is set for
            ' this listing.
            .DrillType = clDrillToDrilldownForm
            .ReportName = "Practice Listing"
            .ReportOrigName = "Practice Listing"
            .ReportType = clPracticeListing
        End With
        '---------------------------------------------------------------------
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .ReportColumns(oReportColumns)
            ' Header row 6 takes its text from the practice preference clUsesBIReportTitle,
            ' converted with CStr, while rows 1 and 2 carry the fixed "Master File" and "Practice
            ' Listing" lines.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(clPreferenceKeys.clUsesBIReportTitle, False)), 1)
            .SetReportHeader(1, "Master File", 1)
            .SetReportHeader(2, "Practice Listing", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        '---------------------------------------------------------------------
        SetMousePointer("UNSET")
    End Sub

#End Region

#Region "Financial Module"

    '--------------------------------------------------------------------------------
    '   Procedure:      MMRptCollectionList
    '   Description:    Report shows the patients and balances that have been 
    '                   charged to the provider's follow up list of a display.
    '   Parameters:     None
    '   Returns:        None
    '--------------------------------------------------------------------------------
    Public Sub MMRptCollectionList()
        ' Besides the byte filter type, this report also takes filter field definitions from the
        ' component, and both are passed to the designer.
        Dim oReportSQL() As MITAREXTransTSType = Nothing
        Dim oReportTempTables() As BelraVo = Nothing
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportFilters() As MITAREXRptFilterFields = Nothing
        Dim oReportFilter() As Byte = Nothing
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties

        ' The financial component's constructor also takes gcTransMisc, unlike the claim and file
        ' maintenance components.
        Dim oFinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        ' A True result from the report-server check ends the sub before MMStartReport runs.
        If MMUseReportServer(RPT_COLLECTIONLIST_DRILLDOWN, "Collections FollowUp List") Then Exit Sub
        If Not MMStartReport("Collections FollowUp List") Then Exit Sub

        InitPass(oFinancialRpts)
        With oFinancialRpts
            .MMRptCollectionList()
            .TransSQL(oReportSQL)
            .TempTables(oReportTempTables)
            .ReportColumns(oReportColumns)
            ' Filter fields are read after the build call, together with the other outputs, and
            ' handed to the designer after its columns.
            .ReportFilterFields(oReportFilters)
            .ReportFilterSQLType(oReportFilter)
            oRptTrans = .TransType
        End With

        With oRptProperties
            ' The pre-filter is switched on here, unlike the two import posting reports.
            .ReportPreFilter = True
            ' Like the import posting reports this one drills to the patient, but it sets no
            ' DrillColumn.
            .DrillType = clDrillToPatient
            .ReportName = "Collections FollowUp List"
            .ReportOrigName = "Collections FollowUp List"
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            .ReportType = clCollectionsFollowupList
            .ReportLevel = clReportLevelAccount 'Account Level
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .SetReportTempTable(oReportTempTables)
            .ReportSQL(oReportSQL)
            .ReportFilterSQLType(oReportFilter)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilters)
            .SetReportHeader(1, "Collections FollowUp List", 1)
            ' The second header is the literal "From ^1 to ^1", passed to the designer unchanged;
            ' this sub does no substitution on it.
            .SetReportHeader(2, "From ^1 to ^1", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")
    End Sub

#End Region

#Region "Scheduling Module"

    '--------------------------------------------------------------------------------
    '   Procedure:      MMRptClassificationList
    '   Description:    Report lists the classification setup in MITAREX. It lists the 
    '                   code, description, practice, and external link.
    '   Parameters:     none
    '--------------------------------------------------------------------------------
    Public Sub MMRptClassificationList()
        ' Uses the same flow as the collections report but without filter field definitions. The
        ' build comes from the scheduling component.
        Dim oReportSQL() As MITAREXTransTSType = Nothing
        Dim oReportTempTables() As BelraVo = Nothing
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportFilter() As Byte = Nothing
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties

        ' MITAREXSchedRpts is the only component here whose constructor also takes gcODBCRS.
        Dim oSchedRpts As New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        '---------------------------------------------------------------------
        If MMUseReportServer(RPT_CLASSIFICATION_LIST, "Classification Listing") Then Exit Sub
        ' Runs only after the report-server check has returned False.
        If Not MMStartReport("Classification Listing") Then Exit Sub

        InitPass(oSchedRpts)
        With oSchedRpts
            .MMRptClassificationList()
            .TransSQL(oReportSQL)
            .TempTables(oReportTempTables)
            .ReportColumns(oReportColumns)
            .ReportFilterSQLType(oReportFilter)
            oRptTrans = .TransType
        End With
        '---------------------------------------------------------------------
        With oRptProperties
            ' The pre-filter is on and drilling goes to the drilldown form. No subtotals or totals
            ' are set.
            .ReportPreFilter = True
            .DrillType = clDrillToDrilldownForm
            .ReportName = "Classification Listing"
            .ReportOrigName = "Classification Listing"
            .ReportType = clClassificationListing
        End With
        '---------------------------------------------------------------------
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .SetReportTempTable(oReportTempTables)
            .ReportSQL(oReportSQL)
            .ReportFilterSQLType(oReportFilter)
            .ReportColumns(oReportColumns)
            ' Only one header row is set for this listing, followed by the usual footer.
            .SetReportHeader(1, "Classification Listing", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        '---------------------------------------------------------------------
        SetMousePointer("UNSET")
    End Sub

#End Region

#Region "General Module"

    '--------------------------------------------------------------------------------
    '   Procedure:      MMRptSigEvents
    '   Description:    Report details the Significant Events in MITAREX. Filters can 
    '                   be set up to display only events of type Procedure, Charge, 
    '                   or Unspecified, for a specific entity, practice, category, 
    '                   or provider.
    '                   The report displays the Event ID, the date and time the event 
    '                   was generated, up to 3 entities, the ID for those entities, 
    '                   and the category, source, and description of the event.
    '   Parameters:     sMode: if passed, this is the Security ID for an Entity; the 
    '                          report will be started based on the Entity passed here.
    '                   sSource2ID String: the Source 2 ID
    '                   sSource3ID String: the Source 3 ID
    '   Returned:       None
    '--------------------------------------------------------------------------------
    Public Sub MMRptSigEvents(Optional ByRef sMode As String = "", Optional ByRef sSource2ID As String = Nothing, Optional ByRef sSource3ID As String = Nothing)
        ' The three optional arguments are not read in this sub except sMode. All three are
        ' forwarded unchanged to the component's build call.
        Dim oReportSQL() As MITAREXTransTSType = Nothing
        Dim oReportTempTables() As BelraVo = Nothing
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportFilters() As MITAREXRptFilterFields = Nothing
        Dim oReportFilter() As Byte = Nothing
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties
        Dim oGeneralRpts As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        ' Here MMStartReport runs before MMUseReportServer, the reverse of the other subs that
        ' make both checks. The start step has therefore already run when a True server check ends
        ' the sub.
        If Not MMStartReport(gsSigEvents) Then Exit Sub
        If MMUseReportServer(RPT_SIGNIFICANT_EVENTS, gsSigEvents) Then Exit Sub

        InitPass(oGeneralRpts)
        With oGeneralRpts
            ' The caller's arguments go straight to the component, which builds the SQL, temp
            ' tables, columns and both kinds of filter data from them.
            .MMRptSigEvents(sMode, sSource2ID, sSource3ID)
            .TransSQL(oReportSQL)
            .TempTables(oReportTempTables)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilters)
            .ReportFilterSQLType(oReportFilter)
            oRptTrans = .TransType
        End With

        With oRptProperties
            ' The = comparison with vbNullString matches both "" and Nothing, so the pre-filter is
            ' turned on when no mode is passed, including the default. When a mode is passed, the
            ' report starts without it.
            If sMode = vbNullString Then .ReportPreFilter = True
            ' The name, original name and first header all come from the global gsSigEvents rather
            ' than a literal, and the second header from gsFROM_TO.
            .ReportName = gsSigEvents
            .ReportOrigName = gsSigEvents
            .ReportType = clSignificantEventList
            ' Drilling opens the event's properties rather than a patient or drilldown form.
            .DrillType = clDrillToEventProperties
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .SetReportTempTable(oReportTempTables)
            .ReportSQL(oReportSQL)
            .ReportFilterSQLType(oReportFilter)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilters)
            .SetReportHeader(1, gsSigEvents, 1)
            .SetReportHeader(2, gsFROM_TO, 1)
            ' No footer row is set for this report, unlike the other subs in this module.
            .Go()
        End With

        SetMousePointer("UNSET")
    End Sub

    '****************************************************************************************************
    '*  Procedure:  MMRptEventChainList
    '*  Parameters:
    '*  Returns:
    '*
    '*  Purpose:    Reports the detailed information for the Event Chain List.
    '****************************************************************************************************
    Public Sub MMRptEventChainList()
        ' Lists event chains using the scheduling component, even though the sub sits in the
        ' General region. It follows the same steps as the classification listing.
        Dim oReportSQL() As MITAREXTransTSType = Nothing
        Dim oReportTempTables() As BelraVo = Nothing
        Dim oReportColumns() As MITAREXReportColumns = Nothing
        Dim oReportFilter() As Byte = Nothing
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oRptTrans As New MITAREXTransType
        Dim oRptProperties As New MITAREXRptProperties

        Dim oSchedRpts As New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        '---------------------------------------------------------------------
        If MMUseReportServer(RPT_EVENT_CHAIN_LIST, "Event Chain Listing") Then Exit Sub
        ' Runs only after the report-server check has returned False.
        If Not MMStartReport("Event Chain Listing") Then Exit Sub

        InitPass(oSchedRpts)
        With oSchedRpts
            ' The build must precede the four reads below and the TransType copy, which take its
            ' results.
            .MMRptEventChainList()
            .TransSQL(oReportSQL)
            .TempTables(oReportTempTables)
            .ReportColumns(oReportColumns)
            .ReportFilterSQLType(oReportFilter)
            oRptTrans = .TransType
        End With
        '---------------------------------------------------------------------
        With oRptProperties
            .ReportPreFilter = True
            ' Drilling opens stage properties, the only report in this module with that drill
            ' type.
            .DrillType = clDrillToStageProperties
            .ReportName = "Event Chain Listing"
            .ReportOrigName = "Event Chain Listing"
            .ReportType = clEventChainsListing
        End With
        '---------------------------------------------------------------------
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProperties
            .SetReportTempTable(oReportTempTables)
            .ReportSQL(oReportSQL)
            .ReportFilterSQLType(oReportFilter)
            .ReportColumns(oReportColumns)
            ' One header row plus the usual footer, then Go starts the report.
            .SetReportHeader(1, "Event Chain Listing", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        '---------------------------------------------------------------------
        SetMousePointer("UNSET")
    End Sub

#End Region

End Module
