' Builds and displays report listings for claim production status, outsourced charges, anesthesia
' concurrency audits and convert-in-progress encounters. Each sub follows the same sequence. Some
' first try MMUseReportServer and stop if it takes the report. Then MMStartReport runs and a
' report SQL component is prepared with InitPass and its report method. Its transaction SQL, temp
' tables, columns and filter types are copied into local arrays, report properties are filled in,
' and all of it goes to a SydeNia report designer before Go is called. Every component is built
' from the shared module-level globals (gcMisc, gcODBC, gcPlayBook and others), and optional
' NGCBBPReportSettings carry printer and export choices.
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings

    ''' <summary>
    ''' Runs the claim production status listing and also returns a produced/errors/total summary
    ''' through sProcessedResults. The ByRef arguments go unchanged to the claims report component,
    ''' which prepares the data. bAutoFlow and sButtonType are only forwarded to the designer.
    ''' </summary>
    Public Sub MMRptClaimProdStatus(ByRef sTmpTbl As String, ByRef sMode As String, ByRef bClaimInMemory As Boolean, Optional ByRef bAutoFlow As Boolean = False, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing, Optional ByRef sButtonType As String = Nothing, Optional ByRef sProcessedResults As String = Nothing)
        ' Any runtime error jumps to vbErrorHandler, which reports it and then continues through
        ' the shared vbExit cleanup.
        On Error GoTo vbErrorHandler
        ' Passed to MMRptGetClaimSuccessCount and then used as the produced count. iStep is used
        ' the same way as the error count.
        Dim iStatus As Int16
        Dim iStep As Int16
        Dim oTransType As New Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim gcClaimReports As New Epm.Components.Reports.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim oTransSQL() As Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oTmpTbls() As Epm.Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportCols() As Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim tFilterType() As Byte = Nothing
        Const cReportName As String = "Claim Production Status"

        ' Report type 12 is offered to the report server first; if it accepts, the sub returns
        ' before anything is built or cleaned up.
        If MMUseReportServer(12, cReportName) Then
            Exit Sub
        End If

        ' When MMStartReport declines, control skips straight to vbExit, so
        ' SetMousePointer("UNSET") is not called on that path.
        If Not MMStartReport(cReportName) Then
            GoTo vbExit
        End If

        ' InitPass must run before the component's report method, because that method and the
        ' accessors below depend on the shared state it sets up.
        InitPass(gcClaimReports)

        With gcClaimReports
            ' The report method has to run before TransSQL, TempTables, ReportColumns,
            ' ReportFilterSQLType and TransType are read, since those calls hand over what it
            ' prepared.
            .MMRptClaimProdStatus(sTmpTbl, sMode, bClaimInMemory)
            .TransSQL(oTransSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oReportCols)
            .ReportFilterSQLType(tFilterType)
            oTransType = .TransType
        End With

        ' The designer reads the properties object, so every setting here must be in place before
        ' it is assigned to ReportProperties below.
        With oReportProperties
            .PreProcessingTempTable = sTmpTbl
            .ColorColumn = 15
            .ColorScheme = 1
            .ReportName = cReportName
            .ReportOrigName = cReportName
            ' The in-memory flag is stored as the report parameter, so the designer sees the same
            ' choice that the claims component used.
            .ReportParam = bClaimInMemory
            .ReportType = 12
            .ReportLevel = ReportLevelOfDetail.Encounter
            .ReportOrigName = "Claim Production Status"
            .DrillType = 93
            ' Printer and export settings are copied only when a settings object is supplied;
            ' without one, the properties keep their defaults.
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
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        ' The designer is prepared the same way as the SQL component, before any of its members
        ' are used.
        InitPass(oReportDesigner)

        With oReportDesigner
            'get num successful bills
            .MMRptGetClaimSuccessCount(iStatus, iStep, sTmpTbl)
            .AutoFlow = bAutoFlow
            .ButtonType = sButtonType
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(oTmpTbls)
            If Not oBBPReportSettings Is Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .ReportSQL(oTransSQL)

            .ReportFilterSQLType(tFilterType)
            .ReportColumns(oReportCols)
            ' Header slot 6 holds the practice group name read from practice preferences, and slot
            ' 1 holds the report title.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.PracticeGroupName, False)), 1)
            .SetReportHeader(1, cReportName, 1)
            .SetReportFooter(1, "Confidential", 0)
            ' Each addendum line shows one of the counts returned by MMRptGetClaimSuccessCount.
            .SetReportAddendum("Claims/Bills Produced:  " & CStr(iStatus), 2)
            .SetReportAddendum("Claims/Bills with Errors:  " & CStr(iStep), 2)
            .Go()
            ' The summary is built after Go from the same two counters. For example, iStatus 40
            ' and iStep 2 give "Claims/Bills Produced:  40", "Claims/Bills with Errors:  2" and
            ' "Total Processed:  42", separated by CRLF.
            sProcessedResults = "Claims/Bills Produced:  " & CStr(iStatus) &
                       vbCrLf & "Claims/Bills with Errors:  " & CStr(iStep) & vbCrLf & "Total Processed:  " & CStr(iStatus + iStep)
        End With

        ' Reached only on the normal path; afterwards control falls through into vbExit.
        SetMousePointer("UNSET")
' Shared cleanup for the success and error paths: it drops every local reference and then calls
' gcMisc.ReRaiseError on both paths.
vbExit:
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        gcClaimReports = Nothing
        oReportCols = Nothing
        oTransSQL = Nothing
        oTmpTbls = Nothing
        tFilterType = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
' Hands Err to MMErrorMsg with the module and sub names and then rejoins the cleanup at vbExit.
vbErrorHandler:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptClaimProdStatus")
        GoTo vbExit
    End Sub

    ''' <summary>
    ''' Runs the outsourced charges listing from the temp table named in sTmpTbl. It follows the
    ''' same build sequence with the financial report component and has no On Error handler of its
    ''' own.
    ''' </summary>
    Public Sub MMRptOutsource(ByRef sTmpTbl As String)
        '** RSS REPORT 8.27
        Dim oTransType As New Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim gcReportsFinancial As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQL() As Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oTmpTbls() As Epm.Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportCols() As Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim tFilterType() As Byte = Nothing

        ' Report type 26 goes to the report server first, and the sub returns at once if the
        ' server takes it.
        If MMUseReportServer(26, "Outsourced Charges") Then
            Exit Sub
        End If

        If Not MMStartReport("Outsourced Charges") Then
            GoTo vbExit
        End If

        ' Prepares the financial component before MMRptOutsource builds the SQL that the accessors
        ' below hand over.
        InitPass(gcReportsFinancial)

        With gcReportsFinancial
            .MMRptOutsource(sTmpTbl)
            .TransSQL(oTransSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oReportCols)
            .ReportFilterSQLType(tFilterType)
            oTransType = .TransType
        End With

        ' Only the drill type, names, report type 26 and billing level are set; no printer or
        ' export settings are applied in this sub.
        With oReportProperties
            .DrillType = 9
            .ReportName = "Outsourced Charges"
            .ReportOrigName = "Outsourced Charges"
            .ReportType = 26
            .ReportLevel = ReportLevelOfDetail.Billing
        End With

        ' Prepares the designer before its properties and data arrays are assigned.
        InitPass(oReportDesigner)

        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(oTmpTbls)
            .ReportSQL(oTransSQL)
            .ReportFilterSQLType(tFilterType)
            .ReportColumns(oReportCols)
            ' Header slot 6 carries the practice group name and slot 1 the report title, matching
            ' the claim production listing.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.PracticeGroupName, False)), 1)
            .SetReportHeader(1, "Outsourced Charges", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        ' Runs only when the report was shown; the MMStartReport exit path goes straight to
        ' vbExit.
        SetMousePointer("UNSET")
' Drops all local references. No error re-raise happens here, unlike the claim production sub.
vbExit:
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        gcReportsFinancial = Nothing
        oReportCols = Nothing
        oTransSQL = Nothing
        oTmpTbls = Nothing
        tFilterType = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs the anesthesia concurrency audit over three caller-supplied temp tables. A non-empty
    ''' sReportID switches the designer to playbook run mode. Report server hand-off is never
    ''' attempted here.
    ''' </summary>
    Public Sub MMRptAnesthesiaConcurrencyAudit(ByRef sFinTmpTbl As String, _
                                               ByRef sXREFTmpTbl As String, _
                                               ByRef sStatusTmpTbl As String, _
                                               Optional ByVal sReportID As String = Nothing, _
                                               Optional ByVal sReportTypeID As String = Nothing, _
                                               Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        Dim gcReportsFinancial As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oTmpTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportCols() As Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim tFilterType() As Byte = Nothing

        ' There is no MMUseReportServer check for this report, so MMStartReport is the only gate
        ' before the work starts.
        If Not MMStartReport("Anesthesia Concurrency Audit") Then
            GoTo vbExit
        End If

        InitPass(gcReportsFinancial)

        With gcReportsFinancial
            ' The three temp table names pass straight through to the financial component, which
            ' builds the audit SQL from them.
            .MMRptAnesthesiaConcurrencyAudit(sFinTmpTbl, sXREFTmpTbl, sStatusTmpTbl)
            .TransSQL(oTransSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oReportCols)
            .ReportFilterSQLType(tFilterType)
            oTransType = .TransType
        End With

        ' Report type 42 and drill type 111 are set, and subtotal counts are turned off.
        With oReportProperties
            .ReportName = "Anesthesia Concurrency Audit"
            .ReportOrigName = "Anesthesia Concurrency Audit"
            .DrillType = 111
            .SubTotalCount = False
            .ReportType = 42
            .ColorScheme = 1
            ' Output settings are copied into the properties only when a settings object was
            ' passed; the same object is also given to the designer further down.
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
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        InitPass(oReportDesigner)

        With oReportDesigner
            ' String.IsNullOrEmpty treats both Nothing and "" as absent, and then the designer
            ' keeps its default mode. sReportTypeID is applied only together with a non-empty
            ' sReportID.
            If Not String.IsNullOrEmpty(sReportID) Then
                .ReportID = sReportID
                .ReportTypeID = sReportTypeID
                .RptDesignerMode = GalraNo.Shared.ReportDesigner.SydeNia.ReportDesignerMode.ReportRunPlaybook
            End If
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(oTmpTbls)
            .ReportSQL(oTransSQL)
            .ReportFilterSQLType(tFilterType)
            .ReportColumns(oReportCols)
            ' The designer gets the settings object itself, in addition to the copied values in
            ' the properties.
            If oBBPReportSettings IsNot Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .SetReportHeader(1, "Anesthesia Concurrency Audit", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")
' Cleanup is shared with the early MMStartReport exit and only releases references.
vbExit:
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        gcReportsFinancial = Nothing
        oReportCols = Nothing
        oTransSQL = Nothing
        oTmpTbls = Nothing
        tFilterType = Nothing

    End Sub

    ''' <summary>
    ''' Runs the anesthesia concurrency audit log. It takes no temp tables and relies on the
    ''' financial component's parameterless log method for its SQL.
    ''' </summary>
    Public Sub MMRptAnesthesiaConcurrencyAuditLog(Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        Dim gcReportsFinancial As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oTmpTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportCols() As Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim tFilterType() As Byte = Nothing

        ' As with the audit, no report server check is made before MMStartReport.
        If Not MMStartReport("Anesthesia Concurrency Audit Log") Then
            GoTo vbExit
        End If

        InitPass(gcReportsFinancial)

        With gcReportsFinancial
            .MMRptAnesthesiaConcurrencyAuditLog()
            .TransSQL(oTransSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oReportCols)
            .ReportFilterSQLType(tFilterType)
            oTransType = .TransType
        End With

        With oReportProperties
            ' The pre-filter flag is set and no ReportType or DrillType is assigned, so both keep
            ' whatever default the properties object has.
            .ReportPreFilter = True
            .ReportName = "Anesthesia Concurrency Audit Log"
            .ReportOrigName = "Anesthesia Concurrency Audit Log"
            .SubTotalCount = False
            .ColorScheme = 1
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
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        InitPass(oReportDesigner)

        ' Same designer setup as the audit, except there is no playbook mode and no practice group
        ' header.
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(oTmpTbls)
            .ReportSQL(oTransSQL)
            .ReportFilterSQLType(tFilterType)
            .ReportColumns(oReportCols)
            If oBBPReportSettings IsNot Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .SetReportHeader(1, "Anesthesia Concurrency Audit Log", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")
' Releases the local references on both the normal and the early-exit paths.
vbExit:
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        gcReportsFinancial = Nothing
        oReportCols = Nothing
        oTransSQL = Nothing
        oTmpTbls = Nothing
        tFilterType = Nothing

    End Sub

    ''' <summary>
    ''' Runs the convert-in-progress listing in two modes chosen by sTmpTbl. With a table name it
    ''' uses type 38 and no pre-filter. With Nothing or "" it uses type 7, turns the pre-filter on
    ''' and adds a date-range header. reportName supplies both the title and the report server name.
    ''' </summary>
    Public Sub MMRptConvertInProgress(ByRef sTmpTbl As String, ByRef reportName As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        Dim oTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim gcReportsFinancial As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oTransSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oTmpTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportCols() As Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim tFilterType() As Byte = Nothing
        ' This is the only sub here that also collects filter field definitions from the component
        ' and forwards them to the designer.
        Dim oReportFilterFields() As Epm.Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing


        ' In VB a string compared with Nothing is compared as "", so both Nothing and an empty
        ' name take the Else branch. For example, "tmpConv" leads to type 38, and "" leads to type
        ' 7.
        If sTmpTbl <> Nothing Then
            If MMUseReportServer(38, reportName) Then
                Exit Sub
            End If
        Else
            If MMUseReportServer(7, reportName) Then
                Exit Sub
            End If
        End If

        If Not MMStartReport(reportName) Then
            GoTo vbExit
        End If

        InitPass(gcReportsFinancial)

        With gcReportsFinancial
            .MMRptConvertInProgress(sTmpTbl)
            .TransSQL(oTransSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oReportCols)
            ' The filter field definitions are fetched alongside the other outputs, after
            ' MMRptConvertInProgress has run.
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(tFilterType)
            oTransType = .TransType
        End With

        With oReportProperties
            ' A supplied temp table turns the pre-filter off; without one, the pre-filter is on.
            If sTmpTbl <> Nothing Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If

            .ReportName = reportName
            .ReportOrigName = reportName
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            ' This must match the type offered to MMUseReportServer above (38 with a table, 7
            ' without), or the server check and the local report would disagree.
            If sTmpTbl <> Nothing Then
                .ReportType = 38
            Else
                .ReportType = 7
            End If

            .ReportLevel = ReportLevelOfDetail.Encounter
            .DrillType = 9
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
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With


        InitPass(oReportDesigner)

        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(oTmpTbls)
            .ReportSQL(oTransSQL)
            .ReportFilterSQLType(tFilterType)
            .ReportFilterFields(oReportFilterFields)
            If Not oBBPReportSettings Is Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .ReportColumns(oReportCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.PracticeGroupName, False)), 1)
            .SetReportHeader(1, "Convert In Progress Encounter", 1)

            ' The date-range header at slot 2 is added only in the no-table mode, which is also
            ' the mode with the pre-filter on.
            If sTmpTbl = Nothing Then
                .SetReportHeader(2, "From ^1 to ^1", 1)
            End If

            ' Header slot 1 is set twice; the last call here uses the caller's reportName.
            .SetReportHeader(1, reportName, 1)
            .SetReportFooter(1, "Confidential", 0)

            .Go()
        End With

        SetMousePointer("UNSET")
' Besides the shared arrays, this cleanup also drops the filter field array collected in this sub.
vbExit:
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        gcReportsFinancial = Nothing
        oReportCols = Nothing
        oTransSQL = Nothing
        oTmpTbls = Nothing
        oReportFilterFields = Nothing
        tFilterType = Nothing

    End Sub

End Module
