' Six public routines each build and launch one report through the same steps. A report-definition
' object is created and passed to InitPass, then told which report to prepare. Its getters fill
' Nothing-initialised arrays (SQL, temp tables, columns, filter SQL type, and for the
' NGICSCReports routines filter fields), and it supplies a TransType. Those arrays, the TransType
' and a properties object then go to a SydeNia designer, which gets headers and footers and is
' started with Go. The two claims routines route every exit through one cleanup label under On
' Error, while the NGICSCReports routines have no handler and may leave with Exit Sub.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.[Shared]

Partial Public Module modReportListings

    ''' <summary>
    ''' Uses a fixed title and not the sTitle or sTempTable arguments. When a BBP settings object is
    ''' supplied, its printer and export choices are copied onto the report properties and the
    ''' object itself is also handed to the designer.
    ''' </summary>
    Public Sub MMRptEligibilityResponse(ByRef sTitle As String, ByRef sTempTable As String, Optional ByRef oBBPReportSettings As Bbp.BbpSupport.NGCBBPReportSettings = Nothing)
        Dim oReports        As New Reports.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim tTSType()       As Odbc.MITAREXTransTSType = Nothing
        Dim tTempTables()   As Components.Reports.TempTables.BelraVo = Nothing
        Dim tColumns()      As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportDesigner As New ReportDesigner.SydeNia(gcMisc, gcODBC, gcOdbcRs, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans          As New Odbc.MITAREXTransType 'related to transtype enum
        Dim oProperties     As New Properties.MITAREXRptProperties
        Dim ReportFltrSQLTyp() As Byte = Nothing
        ' Any runtime error after this point jumps to ErrHandler, which reports it and then falls
        ' into the cleanup block, so cleanup runs on success, on a refused start and on error.
        On Error GoTo ErrHandler
        Const VB_rptEligibilityResponse As String = "Eligibility Response"
        ' A False from MMStartReport skips all building and goes straight to cleanup, which still
        ' calls ReRaiseError.
        If MMStartReport(VB_rptEligibilityResponse) = False Then GoTo reports_PCT_Cleanup
        ' InitPass is applied to the definition before any of its report methods are called, and
        ' likewise to the designer further down before its setup.
        InitPass(oReports)
        With oReports
            ' With a BBP support object present, the run is tied to the job practice ID from its
            ' session info; without one an empty string is passed instead.
            If Not gcBBPSupport Is Nothing Then
                .MMRptEligibilityResponse(gcBBPSupport.RunSessionInfo.JobPracticeID)
            Else
                .MMRptEligibilityResponse("")
            End If
            ' Each of these fills one ByRef array that starts as Nothing; the same arrays are
            ' later handed to the designer.
            .TransSQL(tTSType)
            .TempTables(tTempTables)
            .ReportColumns(tColumns)
            .ReportFilterSQLType(ReportFltrSQLTyp)
            oTrans = .TransType
        End With
        With oProperties
            'Titles
            .ReportName = VB_rptEligibilityResponse
            .ReportOrigName = VB_rptEligibilityResponse
            ' ReportType is 23 here, while the NGICSCReports routines below use 28.
            .ReportType = 23
            ' Without a settings object the properties keep their defaults for every output
            ' option.
            If oBBPReportSettings Is Nothing = False Then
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
        'Start the report
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProperties
            .SetReportTempTable(tTempTables)
            .ReportSQL(tTSType)
            .ReportFilterSQLType(ReportFltrSQLTyp)
            If Not (oBBPReportSettings Is Nothing) Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .ReportColumns(tColumns)
            'Right now don't have any filters
            .SetReportHeader(6, gcODBC.GetPracticePref(1984, False), 1, Nothing)
            .SetReportHeader(1, VB_rptEligibilityResponse, 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        ' Only reached when the report was built and started; the error path goes to cleanup
        ' without passing here.
        SetMousePointer("UNSET")

        ' Reached on three paths: normal completion, a False from MMStartReport, and the jump back
        ' from ErrHandler.
        reports_PCT_Cleanup:

        oReportDesigner = Nothing
        oProperties = Nothing
        oTrans = Nothing
        oReports = Nothing
        tColumns = Nothing
        tTSType = Nothing
        tTempTables = Nothing
        ReportFltrSQLTyp = Nothing
        ' Called on every path through cleanup, after the locals have been released.
        gcMisc.ReRaiseError()
        Exit Sub

        ErrHandler:

        ' The error is reported with this module and procedure name before control returns to the
        ' shared cleanup.
        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRptEligibilityResponse")
        GoTo reports_PCT_Cleanup
    End Sub

    ''' <summary>
    ''' Title and temp table name come from the caller. The printer and export arguments are
    ''' honoured only in silent mode, and the export format defaults to "ASCII".
    ''' </summary>
    Public Sub MMRpt275ClaimCreate(ByVal sTitle As String, _
                                  ByVal sTempTableName As String, _
                                  Optional ByVal sPrinterName As String = Nothing, _
                                  Optional ByVal sExportFileName As String = Nothing, _
                                  Optional ByVal sExportFormat As String = "ASCII")

        Dim oReports        As New Reports.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim tTSType()       As Odbc.MITAREXTransTSType = Nothing
        Dim tTempTables()   As Components.Reports.TempTables.BelraVo = Nothing
        Dim tColumns()      As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportDesigner As New ReportDesigner.SydeNia(gcMisc, gcODBC, gcOdbcRs, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans          As New Odbc.MITAREXTransType 'related to transtype enum
        Dim oProperties     As New Properties.MITAREXRptProperties
        Dim ReportFltrSQLTyp() As Byte = Nothing
        On Error GoTo ErrHandler
        If MMStartReport(sTitle) = False Then GoTo reports_PCT_Cleanup
        InitPass(oReports)
        With oReports
            ' The temp table name is assigned before the report call and the array getters that
            ' follow it.
            .TempTable = sTempTableName
            .MMRpt275ClaimCreate()
            .TransSQL(tTSType)
            .TempTables(tTempTables)
            .ReportColumns(tColumns)
            .ReportFilterSQLType(ReportFltrSQLTyp)
            oTrans = .TransType
        End With
        With oProperties
            ' DrillType 10 and the subtotal settings below are specific to this report; none of
            ' them is set in MMRptEligibilityResponse.
            .DrillType = 10
            'Titles
            .ReportName = sTitle
            .ReportOrigName = sTitle
            .SubTotalCount = True
            .SubTotalText = "Totals "
            .ReportTotalText = "TOTALS"

            ' Both tests are needed: an interactive run ignores sPrinterName, and the default
            ' Nothing trims to an empty string with length 0, so no printer is forced. "And"
            ' evaluates both sides.
            If gcMisc.SilentMode And Len(Trim(sPrinterName)) > 0 Then
                .SettingIsOutputToPrinter = True
                .SettingPrinterName = sPrinterName
            End If

            ' Same rule as the printer block. For example, silent mode with sExportFileName
            ' "out.txt" and no format argument exports as "ASCII".
            If gcMisc.SilentMode And Len(Trim(sExportFileName)) > 0 Then
                .SettingIsOutputToExportFile = True
                .SettingExportFileName = sExportFileName
                .SettingExportFormat = sExportFormat
            End If
        End With
        'Start the report
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProperties
            .SetReportTempTable(tTempTables)
            .ReportSQL(tTSType)
            .ReportFilterSQLType(ReportFltrSQLTyp)
            .ReportColumns(tColumns)

            If InStr(UCase(sTitle), "275 CLAIM REPORT") > 0 Then
                .SetReportHeader(1, Left(sTitle, 22), 1, Nothing)
                .SetReportHeader(2, Right(sTitle, Len(sTitle) - 27), 1, Nothing)
            Else
                .SetReportHeader(1, sTitle, 1, Nothing)
            End If
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        reports_PCT_Cleanup:

        oReportDesigner = Nothing
        oProperties = Nothing
        oTrans = Nothing
        oReports = Nothing
        tColumns = Nothing
        tTSType = Nothing
        tTempTables = Nothing
        ReportFltrSQLTyp = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
        ErrHandler:

        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRpt275ClaimCreate")
        GoTo reports_PCT_Cleanup
    End Sub

    ''' <summary>
    ''' Has no error handler, so a failure propagates to the caller and the reference-clearing at
    ''' the end is skipped. MMUseReportServer is checked before MMStartReport. A True from it ends
    ''' the routine before anything is built, and so does a False from MMStartReport.
    ''' </summary>
    Public Sub MMRptICSBatchStatusReport()

        Dim oReports As New Reports.Sql.Ics.NGICSCReports(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim lTSTypeInfo() As Odbc.MITAREXTransTSType = Nothing
        Dim lTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim lColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        ' The NGICSCReports routines also fetch filter fields and pass them to the designer, which
        ' the claims routines do not.
        Dim lFilters() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim lReportDesigner As New ReportDesigner.SydeNia(gcMisc, gcODBC, gcOdbcRs, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As New Odbc.MITAREXTransType
        Dim oProperties As New Properties.MITAREXRptProperties
        Dim sReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(28, "Batch Status") Then Exit Sub

        If Not MMStartReport("Batch Status") Then Exit Sub

        InitPass(oReports)
        With oReports
            .MMRptBatchStatusReport()
            .TransSQL(lTSTypeInfo) 'Placed with other calls
            .TempTables(lTempTables)
            .ReportColumns(lColumns)
            .ReportFilterFields(lFilters)
            .ReportFilterSQLType(sReportFilterSQLType)
            oTrans = .TransType
        End With
        With oProperties
            'Pre Filter Options
            .ReportPreFilter = True

            .ReportName = "Batch Status"
            .ReportOrigName = "Batch Status"
            .ReportType = 28
        End With
        'Start the report
        InitPass(lReportDesigner)
        With lReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProperties
            .SetReportTempTable(lTempTables)
            .ReportSQL(lTSTypeInfo)
            .ReportFilterSQLType(sReportFilterSQLType)
            .ReportColumns(lColumns)
            .ReportFilterFields(lFilters)
            .SetReportHeader(1, "Batch Status", 1, Nothing)
            ' The second header line is passed as a template with ^1 markers rather than literal
            ' dates.
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        'Cleanup after the preceding process.
        lReportDesigner = Nothing
        oProperties = Nothing
        oTrans = Nothing
        oReports = Nothing
        lColumns = Nothing
        lTSTypeInfo = Nothing
        lTempTables = Nothing
        lFilters = Nothing
        sReportFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Same pipeline as MMRptICSBatchStatusReport, adding count subtotals and the designer's
    ''' OverrideMaxAgeNbr flag.
    ''' </summary>
    Public Sub MMRptICSUnfiledDocumentsReport()

        Dim oReports As New Reports.Sql.Ics.NGICSCReports(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim lTSTypeInfo() As Odbc.MITAREXTransTSType = Nothing
        Dim lTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim lColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim lFilters() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim lReportDesigner As New ReportDesigner.SydeNia(gcMisc, gcODBC, gcOdbcRs, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As New Odbc.MITAREXTransType
        Dim oProperties As New Properties.MITAREXRptProperties
        Dim sReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(28, "Unfiled Documents") Then Exit Sub

        If Not MMStartReport("Unfiled Documents") Then Exit Sub

        InitPass(oReports)
        With oReports
            .MMRptUnfiledDocumentsReport()
            .TransSQL(lTSTypeInfo) 'Placed with other calls
            .TempTables(lTempTables)
            .ReportColumns(lColumns)
            .ReportFilterFields(lFilters)
            .ReportFilterSQLType(sReportFilterSQLType)
            oTrans = .TransType
        End With
        With oProperties
            'Pre Filter Options
            .ReportPreFilter = True
            .ReportName = "Unfiled Documents"
            .ReportOrigName = "Unfiled Documents"

            ' Subtotal and report-total texts follow; the existing note warns that the footer has
            ' limited room for them.
            .SubTotalCount = True
            'Creates and assigns the name of the Sub Total Group Footer
            'There is a set amount of space for the sub total text
            'It is ecasy to make the subtotals too long for the report
            .SubTotalText = "Total Batches for "
            'Creates and assigns the name of the Report Total Group Footer
            .ReportTotalText = "Total Batches "

            'The object is set up to convert the report information to the CR "type"
            '   which is the integer to use the correct CR controls.  Also to know
            '   which names are used for the names of the selected items in the filters
            .ReportType = 28

        End With
        'Start the report
        InitPass(lReportDesigner)
        With lReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProperties 'Needed
            .SetReportTempTable(lTempTables)
            .ReportSQL(lTSTypeInfo)
            .ReportFilterSQLType(sReportFilterSQLType)
            .ReportColumns(lColumns) 'Needed to let system know which columns to look for
            .ReportFilterFields(lFilters) 'Needed to pass back into CR
            .SetReportHeader(1, "Unfiled Documents", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            ' This is the only routine in the module that sets OverrideMaxAgeNbr, and it is set
            ' before Go.
            .OverrideMaxAgeNbr = True
            .Go()
        End With
        SetMousePointer("UNSET")

        'Cleanup after the preceding process.
        lReportDesigner = Nothing
        oProperties = Nothing
        oTrans = Nothing
        oReports = Nothing
        lColumns = Nothing
        lTSTypeInfo = Nothing
        lTempTables = Nothing
        lFilters = Nothing
        sReportFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Same pipeline as MMRptICSUnfiledDocumentsReport with signature-specific texts and without
    ''' the OverrideMaxAgeNbr flag.
    ''' </summary>
    Public Sub MMRptICSProviderSigReport()

        Dim oReports As New Reports.Sql.Ics.NGICSCReports(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim lTSTypeInfo() As Odbc.MITAREXTransTSType = Nothing
        Dim lTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim lColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim lFilters() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim lReportDesigner As New ReportDesigner.SydeNia(gcMisc, gcODBC, gcOdbcRs, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As New Odbc.MITAREXTransType
        Dim oProperties As New Properties.MITAREXRptProperties
        Dim sReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(28, "Provider Signature") Then Exit Sub

        If Not MMStartReport("Provider Signature") Then Exit Sub

        InitPass(oReports)
        With oReports
            .MMRptProviderSignatureReport()
            .TransSQL(lTSTypeInfo) 'Placed with other calls
            .TempTables(lTempTables)
            .ReportColumns(lColumns)
            .ReportFilterFields(lFilters)
            .ReportFilterSQLType(sReportFilterSQLType)
            oTrans = .TransType
        End With
        With oProperties
            'Pre Filter Options
            .ReportPreFilter = True
            .ReportName = "Provider Signature"
            .ReportOrigName = "Provider Signature"

            .SubTotalCount = True
            'Creates and assigns the name of the Sub Total Group Footer
            'There is a set amount of space for the sub total text
            'It is ecasy to make the subtotals too long for the report
            .SubTotalText = "Total Signatures for "
            'Creates and assigns the name of the Report Total Group Footer
            .ReportTotalText = "Total Signatures "

            ' Same ReportType value as the other NGICSCReports routines.
            .ReportType = 28
        End With
        'Start the report
        InitPass(lReportDesigner)
        With lReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProperties
            .SetReportTempTable(lTempTables)
            .ReportSQL(lTSTypeInfo)
            .ReportFilterSQLType(sReportFilterSQLType)
            .ReportColumns(lColumns)
            .ReportFilterFields(lFilters)
            .SetReportHeader(1, "Provider Signature", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        'Cleanup after the preceding process.
        lReportDesigner = Nothing
        oProperties = Nothing
        oTrans = Nothing
        oReports = Nothing
        lColumns = Nothing
        lTSTypeInfo = Nothing
        lTempTables = Nothing
        lFilters = Nothing
        sReportFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Unlike the other NGICSCReports routines, MMStartReport is checked before MMUseReportServer.
    ''' Only sMode and sSource3ID are passed on to the report definition.
    ''' </summary>
    Public Sub MMRptICSSigEvents(Optional ByRef sMode As String = "", Optional ByRef sSource2ID As String = Nothing, Optional ByRef sSource3ID As String = Nothing)
        '---------------------------------------------------------------------------------------
        ' Procedure : MMRptICSSigEvents
        ' DateTime  : 7/30/2008
        ' Purpose   : Setup the report for signifcant events
        '---------------------------------------------------------------------------------------
        '
        Dim oReports As New Reports.Sql.Ics.NGICSCReports(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim lTSTypeInfo() As Odbc.MITAREXTransTSType = Nothing
        Dim lTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim lColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim lFilters() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim lReportDesigner As New ReportDesigner.SydeNia(gcMisc, gcODBC, gcOdbcRs, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As New Odbc.MITAREXTransType
        Dim oProperties As New Properties.MITAREXRptProperties
        Dim sReportFilterSQLType() As Byte = Nothing

        ' Holds the fixed list of numeric codes handed to the report definition as a
        ' comma-separated string.
        Dim sFilterString As String

        If Not MMStartReport("Document Management Significant Events") Then Exit Sub

        If MMUseReportServer(28, "Significant Events") Then Exit Sub

        InitPass(oReports)

        ' Built in three parts, which together give "57,58,59,60,61,62,63,64,65,66,77,85,101":
        ' thirteen values with no spaces and no trailing comma.
        sFilterString = CStr(57) & "," & CStr(58) & "," & CStr(59) _
                         & "," & CStr(60) & "," & CStr(61)
        sFilterString = sFilterString _
                         & "," & CStr(62) & "," & CStr(63) _
                         & "," & CStr(64) & "," & CStr(65)
        sFilterString = sFilterString _
                         & "," & CStr(66) & "," & CStr(77) _
                         & "," & CStr(85) & "," & CStr(101)

        With oReports
            ' The mode, the code list and the third source ID go to the report definition before
            ' the array getters run.
            .MMRptICSSigEventsReport(sMode, sFilterString, sSource3ID)
            .TransSQL(lTSTypeInfo) 'Placed with other calls
            .TempTables(lTempTables)
            .ReportColumns(lColumns)
            .ReportFilterFields(lFilters)
            .ReportFilterSQLType(sReportFilterSQLType)
            oTrans = .TransType
        End With
        With oProperties
            'Pre Filter Options
            If sMode = vbNullString Then
                .ReportPreFilter = True
            End If
            'Titles
            .ReportName = "Document Management Significant Events"
            .ReportOrigName = "Document Management Significant Events"
            .ReportType = 28
            ' DrillType 35 is set only in this routine.
            .DrillType = 35
        End With
        'Start the report
        InitPass(lReportDesigner)
        With lReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProperties 'Needed
            .SetReportTempTable(lTempTables)
            .ReportSQL(lTSTypeInfo)
            .ReportFilterSQLType(sReportFilterSQLType)
            .ReportColumns(lColumns) 'Needed to let system know which columns to look for
            .ReportFilterFields(lFilters) 'Needed to pass back into CR
            .SetReportHeader(1, "Document Management Significant Events", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            ' No footer is set before Go, unlike every other routine in the module.
            .Go()
        End With
        SetMousePointer("UNSET")

        'Cleanup after the preceding process.
        lReportDesigner = Nothing
        oProperties = Nothing
        oTrans = Nothing
        oReports = Nothing
        lColumns = Nothing
        lTSTypeInfo = Nothing
        lTempTables = Nothing
        lFilters = Nothing
        sReportFilterSQLType = Nothing
    End Sub


End Module
