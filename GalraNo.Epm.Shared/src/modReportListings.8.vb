' Each public Sub opens one report in the same fixed order. MMUseReportServer is asked first, and
' a True result ends the Sub at once. MMStartReport must then return True before anything is
' built. Next, InitPass prepares a report builder; the builder's report method fills the
' definition, and its getters are handed the local SQL, temp-table, column, filter and filter-type
' arrays and the TransType. A MITAREXRptProperties object is filled in, and all of these pieces
' pass to a SydeNia designer whose Go call runs the report. The two statement Subs can also copy
' optional printer and export settings into the properties and the designer.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Misc

Imports GalraNo.Epm.MainApplication.Common.modCommon

Partial Public Module modReportListings

    ''' <summary>
    ''' Opens the report titled "Transaction Summary With Transaction Code - Primary Payer". Its
    ''' ReportType is cMonthlyTransSummaryPP, the same value MMRptMonthlyTransSummaryPrimaryPayer
    ''' uses, so the builder method and the titles are what tell the two apart.
    ''' </summary>
    Public Sub MMRptMonthlyTransDetailPrimaryPayer()
        Dim oReport As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oSQL As MITAREXTransTSType()
        Dim oTTab As BelraVo()
        Dim oColumns As MITAREXReportColumns()
        Dim oFilters As MITAREXRptFilterFields()
        Dim sFilterTypes As Byte()
        ' The designer is built with Nothing for both the license argument and the last argument,
        ' and every Sub in this module constructs it the same way.
        Dim rDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New MITAREXTransType
        Dim oProps As New MITAREXRptProperties
        Dim lUsing As Short

        '********************************************************************************
        '
        ' Monthly Transaction Detail Report - Primary Payer
        '
        '********************************************************************************

        'Reset report format variables
        oSQL = Nothing
        ' The arrays are cleared before use so the builder's getters start from Nothing on every
        ' call.
        oTTab = Nothing
        oColumns = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
        ' Both monthly transaction Subs pass 6 to MMUseReportServer together with the report
        ' title, while Activity Detail passes 5.
        lUsing = 6
        ' A True result leaves the Sub at once, so the builder and designer are never configured
        ' and the clean-up block below is skipped.
        If MMUseReportServer(lUsing, "Transaction Summary With Transaction Code - Primary Payer") = True Then Exit Sub
        ' When MMStartReport returns False, control falls straight to the clean-up block and no
        ' report is produced.
        If MMStartReport("Transaction Summary With Transaction Code - Primary Payer") = True Then

            ' InitPass runs on the builder before any of its report methods are called, and it
            ' runs again on the designer further down.
            InitPass(oReport)

            With oReport
                ' The builder's report method runs before its getters, and each getter is then
                ' handed one of the local arrays that are later passed to the designer.
                .MMRptMonthlyTransDetailPrimaryPayer()
                .TransSQL(oSQL)
                .TempTables(oTTab)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .ReportFilterSQLType(sFilterTypes)
                ' This replaces the MITAREXTransType created by New in the declarations with the
                ' instance the builder exposes, and that instance is what the designer receives.
                oTransType = .TransType
            End With
            With oProps
                ' The three monthly Subs and Activity Detail set ReportPreFilter to True, whereas
                ' both statement Subs set it to False.
                .ReportPreFilter = True
                .ReportName = "Transaction Summary With Transaction Code - Primary Payer"
                .ReportOrigName = "Transaction Summary With Transaction Code - Primary Payer"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                ' This ReportType is shared with the Primary Payer summary report, so anything
                ' keyed on the type treats the two reports alike.
                .ReportType = gEvolutionReportTypeEnum.cMonthlyTransSummaryPP

            End With
            InitPass(rDesigner)
            With rDesigner
                ' The designer is parented to the form returned by GetParentForm.
                .MDIParent = GetParentForm
                .Trans = oTransType
                .ReportProperties = oProps
                ' The designer gets the same temp tables, SQL, filter types, columns and filters
                ' the builder just produced, with the properties and TransType assigned first.
                .SetReportTempTable(oTTab)
                .ReportSQL(oSQL)
                .ReportFilterSQLType(sFilterTypes)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .SetReportHeader(1, "Transaction Summary With Transaction Code - Primary Payer", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)

                ' Go is called only after every property, array, header and footer has been set,
                ' and SetMousePointer("UNSET") runs once it returns.
                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        ' References are released here only on the path where MMUseReportServer returned False.
        rDesigner = Nothing
        oProps = Nothing
        oTransType = Nothing
        oReport = Nothing
        oColumns = Nothing
        oSQL = Nothing
        oTTab = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
    End Sub
    ''' <summary>
    ''' Opens the plain "Transaction Summary" report with ReportType cMonthlyTransSummary; the flow
    ''' is otherwise the same as the Primary Payer variants.
    ''' </summary>
    Public Sub MMRptMonthlyTransSummary()
        Dim oReport As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oSQL As MITAREXTransTSType()
        Dim oTTab As BelraVo()
        Dim oColumns As MITAREXReportColumns()
        Dim oFilters As MITAREXRptFilterFields()
        Dim sFilterTypes As Byte()
        Dim rDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New MITAREXTransType
        Dim oProps As New MITAREXRptProperties
        Dim lUsing As Short
        '********************************************************************************
        '
        ' Monthly Transaction Summary Report
        '
        '********************************************************************************

        'Reset report format variables
        oSQL = Nothing
        oTTab = Nothing
        oColumns = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
        ' Uses the same report-server code 6 as the Primary Payer variants.
        lUsing = 6
        If MMUseReportServer(lUsing, "Transaction Summary") = True Then Exit Sub
        If MMStartReport("Transaction Summary") = True Then

            InitPass(oReport)

            With oReport
                .MMRptMonthlyTransSummary()
                .TransSQL(oSQL)
                .TempTables(oTTab)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .ReportFilterSQLType(sFilterTypes)
                ' As in the other Subs, the TransType handed to the designer comes from the
                ' builder and not from the New instance.
                oTransType = .TransType
            End With

            With oProps
                .ReportPreFilter = True
                .ReportName = "Transaction Summary"
                .ReportOrigName = "Transaction Summary"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                ' This is the only Sub here that uses cMonthlyTransSummary.
                .ReportType = gEvolutionReportTypeEnum.cMonthlyTransSummary

            End With

            InitPass(rDesigner)
            With rDesigner
                .MDIParent = GetParentForm
                .Trans = oTransType
                .ReportProperties = oProps
                .SetReportTempTable(oTTab)
                .ReportSQL(oSQL)
                .ReportFilterSQLType(sFilterTypes)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .SetReportHeader(1, "Transaction Summary", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        rDesigner = Nothing
        oProps = Nothing
        oTransType = Nothing
        oReport = Nothing
        oColumns = Nothing
        oSQL = Nothing
        oTTab = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
    End Sub
    ''' <summary>
    ''' Opens "Activity Detail", which differs from the monthly reports in using report-server code
    ''' 5 and in setting a DrillType.
    ''' </summary>
    Public Sub MMRptActivityDetail()
        Dim oReport As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oSQL As MITAREXTransTSType()
        Dim oTTab As BelraVo()
        Dim oColumns As MITAREXReportColumns()
        Dim oFilters As MITAREXRptFilterFields()
        Dim sFilterTypes As Byte()
        Dim rDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New MITAREXTransType
        Dim oProps As New MITAREXRptProperties
        Dim lUsing As Short

        '********************************************************************************
        '
        ' Activity Detail Report
        '
        '********************************************************************************

        'Reset report format variables
        oSQL = Nothing
        oTTab = Nothing
        oColumns = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
        ' Activity Detail passes 5 to MMUseReportServer, unlike the 6 used by the monthly
        ' transaction reports.
        lUsing = 5
        If MMUseReportServer(lUsing, "Activity Detail") = True Then Exit Sub
        If MMStartReport("Activity Detail") = True Then

            InitPass(oReport)

            With oReport
                .MMRptActivityDetail()
                .TransSQL(oSQL)
                .TempTables(oTTab)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .ReportFilterSQLType(sFilterTypes)
                oTransType = .TransType
            End With

            With oProps
                .ReportPreFilter = True
                .ReportName = "Activity Detail"
                .ReportOrigName = "Activity Detail"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = gEvolutionReportTypeEnum.cActivityDetail
                ' cAllDrillType is set here and in the Statement Run report, but not in the
                ' monthly transaction reports.
                .DrillType = gEvolutionReportTypeEnum.cAllDrillType
            End With

            InitPass(rDesigner)
            With rDesigner
                .MDIParent = GetParentForm
                .Trans = oTransType
                .ReportProperties = oProps
                .SetReportTempTable(oTTab)
                .ReportSQL(oSQL)
                .ReportFilterSQLType(sFilterTypes)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .SetReportHeader(1, "Activity Detail", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        rDesigner = Nothing
        oProps = Nothing
        oTransType = Nothing
        oReport = Nothing
        oColumns = Nothing
        oSQL = Nothing
        oTTab = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
    End Sub
    ''' <summary>
    ''' Opens "Transaction Summary - Primary Payer", sharing cMonthlyTransSummaryPP with the report
    ''' that includes the transaction code.
    ''' </summary>
    Public Sub MMRptMonthlyTransSummaryPrimaryPayer()
        Dim oReport As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oSQL As MITAREXTransTSType()
        Dim oTTab As BelraVo()
        Dim oColumns As MITAREXReportColumns()
        Dim oFilters As MITAREXRptFilterFields()
        Dim sFilterTypes As Byte()
        Dim rDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New MITAREXTransType
        Dim oProps As New MITAREXRptProperties
        Dim lUsing As Short

        '********************************************************************************
        '
        ' Monthly Transaction Summary Report - Primary Payer
        '
        '********************************************************************************

        'Reset report format variables
        oSQL = Nothing
        oTTab = Nothing
        oColumns = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
        lUsing = 6
        If MMUseReportServer(lUsing, "Transaction Summary - Primary Payer") = True Then Exit Sub
        If MMStartReport("Transaction Summary - Primary Payer") = True Then

            InitPass(oReport)

            With oReport
                ' Calls the builder's Primary Payer summary method, which is the builder call that
                ' separates this report from the transaction-code variant.
                .MMRptMonthlyTransSummaryPrimaryPayer()
                .TransSQL(oSQL)
                .TempTables(oTTab)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .ReportFilterSQLType(sFilterTypes)
                oTransType = .TransType
            End With

            With oProps
                .ReportPreFilter = True
                .ReportName = "Transaction Summary - Primary Payer"
                .ReportOrigName = "Transaction Summary - Primary Payer"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = gEvolutionReportTypeEnum.cMonthlyTransSummaryPP

            End With
            InitPass(rDesigner)
            With rDesigner
                .MDIParent = GetParentForm
                .Trans = oTransType
                .ReportProperties = oProps
                .SetReportTempTable(oTTab)
                .ReportSQL(oSQL)
                .ReportFilterSQLType(sFilterTypes)
                .ReportColumns(oColumns)
                .ReportFilterFields(oFilters)
                .SetReportHeader(1, "Transaction Summary - Primary Payer", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        rDesigner = Nothing
        oProps = Nothing
        oTransType = Nothing
        oReport = Nothing
        oColumns = Nothing
        oSQL = Nothing
        oTTab = Nothing
        oFilters = Nothing
        sFilterTypes = Nothing
    End Sub
    ''' <summary>
    ''' Builds the Late Fee report with MITAREXGeneralRpts. The four ByRef strings go straight to
    ''' the builder's MMRptStatementLateFee, and the temp-table name is set on the builder first. No
    ''' filter-field array is requested or passed. The optional settings object, when given,
    ''' controls printer and export output.
    ''' </summary>
    Public Sub MMRptStatementLateFee(ByRef sPrint As String, ByRef sLateFeePercInd As String, ByRef sAmt As String, ByRef sLateFeePercVal As String, ByRef sTempTableName As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        Dim oReport As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oSQL As MITAREXTransTSType()
        Dim oTTab As BelraVo()
        Dim oColumns As MITAREXReportColumns()
        Dim rDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim oTransType As New MITAREXTransType
        Dim oProps As New MITAREXRptProperties
        Dim lUsing As Short
        Dim sFilterTypes() As Byte

        '********************************************************************************
        '
        ' LATE FEE REPORT
        '
        '
        '********************************************************************************

        'Reset report format variables
        oSQL = Nothing
        oTTab = Nothing
        oColumns = Nothing
        ' There is no filter-field array in this Sub, so only the SQL, temp tables, columns and
        ' filter types are reset.
        sFilterTypes = Nothing

        ' The Late Fee report uses report-server code 22.
        lUsing = 22

        'Check report server and setup
        If MMUseReportServer(lUsing, "Late Fee Report") = False Then

            If MMStartReport("Late Fee Report") = True Then

                InitPass(oReport)

                With oReport
                    ' TempTableName is assigned before MMRptStatementLateFee runs so that the
                    ' builder has it when the report method executes.
                    .TempTableName = sTempTableName
                    .MMRptStatementLateFee(sPrint, sLateFeePercInd, sAmt, sLateFeePercVal)
                    .TransSQL(oSQL)
                    .TempTables(oTTab)
                    .ReportColumns(oColumns)
                    .ReportFilterSQLType(sFilterTypes)
                    oTransType = .TransType
                End With

                With oProps
                    ' ReportPreFilter is False for this report, unlike the monthly and activity
                    ' reports.
                    .ReportPreFilter = False
                    .ReportName = "Late Fee Report"
                    .ReportOrigName = "Late Fee Report"
                    .SubTotalCount = True
                    ' The subtotal text here is "Totals " with a trailing space, while the monthly
                    ' reports use "Totals for".
                    .SubTotalText = "Totals "
                    .ReportTotalText = "TOTALS"
                    .ReportType = gEvolutionReportTypeEnum.cLateFeeReport

                    ' When no settings are passed, the Setting properties keep whatever a new
                    ' MITAREXRptProperties holds.
                    If oBBPReportSettings IsNot Nothing Then
                        ' Each numeric setting goes through CShort, which rounds fractional values
                        ' and throws OverflowException outside -32768 to 32767. This Sub has no
                        ' error handler, so such an exception reaches the caller.
                        .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                        .SettingPrinterName = oBBPReportSettings.PrinterName
                        .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                        .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                        .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                        .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                        .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                        .SettingExportFormat = oBBPReportSettings.ExportFormat
                        .SettingExportFileName = oBBPReportSettings.ExportFileName
                        .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                        .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
                    End If
                End With

                InitPass(rDesigner)

                With rDesigner
                    .MDIParent = GetParentForm
                    .Trans = oTransType
                    .ReportProperties = oProps
                    .SetReportTempTable(oTTab)
                    .ReportSQL(oSQL)
                    .ReportFilterSQLType(sFilterTypes)

                    'Set the BBP report settings
                    If oBBPReportSettings IsNot Nothing Then
                        ' The same settings object is also handed to the designer itself, again
                        ' only when one was passed in.
                        rDesigner.BBPReportSettings = oBBPReportSettings
                    End If

                    .ReportColumns(oColumns)
                    .SetReportHeader(6, CStr(gcODBC.GetPracticePref(ngePRACTICE_NAME, False)), 1, Nothing)

                    .SetReportHeader(2, CStr(gcODBC.GetPracticePref(ngeADDRESS_PRIMARY, False)), 1, Nothing)

                    .SetReportHeader(1, "Late Fee Report", 1, Nothing)
                    .SetReportFooter(1, "Confidential", 0)

                    ' Go runs only after the optional BBP settings have reached both the
                    ' properties and the designer.
                    .Go()
                End With

                SetMousePointer("UNSET")
            End If
        End If

        ' Reached on every path through this Sub, including when MMUseReportServer returned True
        ' or MMStartReport returned False.
        rDesigner = Nothing
        oProps = Nothing
        oTransType = Nothing
        oReport = Nothing
        oColumns = Nothing
        oSQL = Nothing
        oTTab = Nothing
        sFilterTypes = Nothing

    End Sub
    Public Sub MMRptStatementRun(ByRef sBreak As String, ByRef sPrint As String, ByRef sCredit As String, ByRef sDatesUpdated As String, ByRef sTempTable As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        ' From here on, any runtime error jumps to Err_Renamed, including errors raised by CBool
        ' or CShort below.
        On Error GoTo Err_Renamed

        Dim oReport As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oSQL As MITAREXTransTSType()
        Dim oTTab As BelraVo()
        Dim oColumns As MITAREXReportColumns()
        Dim rDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As New MITAREXTransType
        Dim oProps As New MITAREXRptProperties
        Dim lUsing As Short
        Dim sFilterTypes() As Byte

        '********************************************************************************
        '
        ' STATEMENT RUN REPORT (MONTHLY STATEMENTS)
        '
        '********************************************************************************

        'Reset report format variables
        oSQL = Nothing
        oTTab = Nothing
        oColumns = Nothing
        sFilterTypes = Nothing

        ' The Statement Run report uses report-server code 21.
        lUsing = 21

        'Check report server and setup
        If MMUseReportServer(lUsing, "Statement Run Report") = True Then GoTo ExitSub

        'New option
        If CBool(sDatesUpdated) Then
            If MMStartReport("Statement Run Report - Dates Updated") = False Then GoTo ExitSub
        Else

            If MMStartReport("Statement Run Report") = False Then GoTo ExitSub
        End If

        InitPass(oReport)

        With oReport
            ' The raw string, not the converted Boolean, goes to the builder, and it is set along
            ' with TempTableName before MMRptStatementRun executes.
            .StatementDatesUpdated = sDatesUpdated
            .TempTableName = sTempTable
            .MMRptStatementRun(sBreak, sPrint, sCredit)
            .TransSQL(oSQL)
            .TempTables(oTTab)
            .ReportColumns(oColumns)
            .ReportFilterSQLType(sFilterTypes)
            oTransType = .TransType
        End With

        With oProps
            .ReportPreFilter = False
            .ReportName = "Statement Run Report"
            .ReportOrigName = "Statement Run Report"
            .SubTotalCount = True
            ' No ReportTotalText is set here, so that property keeps whatever a new
            ' MITAREXRptProperties holds.
            .SubTotalText = "Totals for "
            .ReportType = gEvolutionReportTypeEnum.cStatementRunReport
            .DrillType = gEvolutionReportTypeEnum.cAllDrillType
            ' Of the Subs in this module, only this one sets ReportLevel, and it uses GREEN_BAR.
            .ReportLevel = GREEN_BAR

            If oBBPReportSettings IsNot Nothing Then
                ' The settings are copied exactly as in the Late Fee report, but here a CShort
                ' overflow is caught by the On Error handler.
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If

        End With

        InitPass(rDesigner)
        With rDesigner
            .MDIParent = GetParentForm
            .Trans = oTransType
            .ReportProperties = oProps
            .SetReportTempTable(oTTab)
            .ReportSQL(oSQL)
            .ReportFilterSQLType(sFilterTypes)

            'Set the BBP report settings
            If oBBPReportSettings IsNot Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If

            .ReportColumns(oColumns)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(ngePRACTICE_NAME, False)), 1, Nothing)

            ' CBool is evaluated a second time on the same string, so it gives the same result as
            ' the earlier test.
            If CBool(sDatesUpdated) Then
                .SetReportHeader(1, "Statement Run Report - Dates Updated", 1, Nothing)
            Else
                .SetReportHeader(1, "Statement Run Report", 1, Nothing)
            End If
            .SetReportFooter(1, "Confidential", 0)

            .Go()
        End With

        SetMousePointer("UNSET")

' Clean-up is shared by the normal finish, both early exits and the error handler, and
' gcMisc.ReRaiseError is called on each of these paths.
ExitSub:
        rDesigner = Nothing
        oProps = Nothing
        oTransType = Nothing
        oReport = Nothing
        oColumns = Nothing
        oSQL = Nothing
        oTTab = Nothing
        sFilterTypes = Nothing
        gcMisc.ReRaiseError()

        ' Exit Sub keeps a normal run from falling into the error handler below.
        Exit Sub
' The error is reported through MMErrorMsg with the module and method names, and control then
' returns to ExitSub for clean-up.
Err_Renamed:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptStatementRun")
        GoTo ExitSub
    End Sub

End Module
