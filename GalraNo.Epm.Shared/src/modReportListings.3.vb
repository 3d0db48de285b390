' Opens six listing reports and the patient chart demographics report in the report designer. Each
' public Sub follows the same steps. It builds a report SQL object and a SydeNia designer from the
' shared gc* globals, then stops early if MMUseReportServer or MMStartReport says so. Next it runs
' the object's report-specific build method and collects that object's SQL, temp tables, columns,
' filter fields, filter SQL types and TransType. It fills a MITAREXRptProperties, hands all of
' these plus headers and a footer to the designer and calls Go. Apart from the globals, the Subs
' share no state.
Option Strict Off
Option Explicit On

Imports GalraNo.[Shared]
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.[Shared].Licensing
Imports GalraNo.Epm.MainApplication.Common
Partial Public Module modReportListings

    ' Start Tax Rate Report
    Public Sub MMRptTaxRate()
        ' File maintenance report object, built from five of the shared globals. Its MMRptTaxRate
        ' member selects which report's SQL and layout the later accessor calls describe.
        Dim oRpts As New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings,
                                                                                                gcSecurity)
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim FFields() As MITAREXRptFilterFields
        Dim fsrt() As Byte
        ' The designer receives the same globals plus gcODBCRS and gcTransMisc. The license
        ' argument is a typed Nothing, so the argument's type is fixed for overload resolution
        ' even though no license object is supplied.
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties


        ' Array locals with no initializer already hold Nothing. These assignments make that
        ' starting state explicit before the arrays are handed to the report object.
        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        FFields = Nothing
        fsrt = Nothing

        ' Code 10 is the same value later stored in ReportType. When this returns True, the Sub
        ' ends before MMStartReport, InitPass or anything else runs.
        If MMUseReportServer(10, "Tax Rate") Then Exit Sub

        ' A False result ends the Sub here. Both early exits also skip the
        ' SetMousePointer("UNSET") call at the end, which runs only after Go.
        If Not (MMStartReport("Tax Rate")) Then Exit Sub
        ' InitPass is applied to the report object before any of its members are called. The
        ' designer gets the same treatment before its members are set.
        InitPass(oRpts)
        With oRpts
            ' The build call comes first, and the accessor calls after it read out what this
            ' report needs. Calling the accessors without it would leave them with no report
            ' selected by this Sub.
            .MMRptTaxRate()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            .ReportFilterSQLType(fsrt)
            ' Replaces the MITAREXTransType created at the declaration with the one the report
            ' object holds.
            Trans = .TransType
        End With


        ' ReportType 10 matches the code given to MMUseReportServer, so the server check and the
        ' designer describe the same report kind. DrillType 105 is shared with ASA Crosswalk.
        With RptProp
            .ReportPreFilter = True
            .DrillType = 105
            .ReportName = "Tax Rate"
            .ReportOrigName = "Tax Rate"
            .ReportType = 10
        End With

        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            .ReportFilterFields(FFields)
            .ReportColumns(Cols)
            ' CStr(False) yields the text "False" for header slot 6. The patient report fills the
            ' same slot from a practice preference instead.
            .SetReportHeader(6, CStr(False), 3, Nothing)
            .SetReportHeader(2, "Tax Rate", 1, Nothing)
            ' All seven reports use the same footer slot and text.
            .SetReportFooter(1, "Confidential", 0)
            ' Go runs only after the properties, SQL, temp tables, filter types, filter fields,
            ' columns, headers and footer are all set on the designer.
            .Go()
        End With
        ' The pointer is reset after Go returns. The Nothing assignments that follow only drop
        ' this Sub's local references.
        SetMousePointer("UNSET")
        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing
        FFields = Nothing


    End Sub
    ' End Tax Rate Report
    ' Start ASA Crosswalk Report
    Public Sub MMRptASACrosswalk()
        ' Identical to the tax rate flow apart from the build method and the report name, which
        ' appears in the server check, the start check, the properties and the header.
        Dim oRpts As New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings,
                                                                                                gcSecurity)
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim FFields() As MITAREXRptFilterFields
        Dim fsrt() As Byte
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties


        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        FFields = Nothing
        fsrt = Nothing

        ' The same report name string must match in all four places it is used, since each call
        ' receives it separately.
        If MMUseReportServer(10, "ASA Crosswalk") Then Exit Sub

        If Not (MMStartReport("ASA Crosswalk")) Then Exit Sub
        InitPass(oRpts)
        With oRpts
            .MMRptASACrosswalk()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            .ReportFilterSQLType(fsrt)
            Trans = .TransType
        End With


        With RptProp
            .ReportPreFilter = True
            ' DrillType 105 is the same value the tax rate report uses.
            .DrillType = 105
            .ReportName = "ASA Crosswalk"
            .ReportOrigName = "ASA Crosswalk"
            .ReportType = 10
        End With

        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            .ReportFilterFields(FFields)
            .ReportColumns(Cols)
            .SetReportHeader(6, CStr(False), 3, Nothing)
            .SetReportHeader(2, "ASA Crosswalk", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")
        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing
        FFields = Nothing


    End Sub

    ' End ASA Crosswalk Report
    'Start Tax Exemptions 

    Public Sub MMRptTaxExemption()
        ' A third file maintenance listing. It follows the same steps as the two above with its
        ' own build method.
        Dim oRpts As New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings,
                                                                                               gcSecurity)
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim FFields() As MITAREXRptFilterFields
        Dim fsrt() As Byte
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties


        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        FFields = Nothing
        fsrt = Nothing

        If MMUseReportServer(10, "Tax Exemption") Then Exit Sub

        If Not (MMStartReport("Tax Exemption")) Then Exit Sub
        InitPass(oRpts)
        With oRpts
            .MMRptTaxExemption()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            .ReportFilterSQLType(fsrt)
            Trans = .TransType
        End With


        With RptProp
            .ReportPreFilter = True
            ' 110 here, unlike the 105 shared by the tax rate and ASA crosswalk reports.
            .DrillType = 110
            .ReportName = "Tax Exemption"
            .ReportOrigName = "Tax Exemption"
            .ReportType = 10
        End With

        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            .ReportFilterFields(FFields)
            .ReportColumns(Cols)
            .SetReportHeader(6, CStr(False), 3, Nothing)
            ' Header slot 2 carries the report title in all three file maintenance reports. The
            ' scheduling and patient reports put the title in slot 1.
            .SetReportHeader(2, "Tax Exemption", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")
        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing
        FFields = Nothing


    End Sub

    'End Tax Exemption Report

    'Start Resource List
    Public Sub MMRptResourceList()
        ' The scheduling listings use MITAREXSchedRpts, which also takes gcODBCRS and gcTransMisc,
        ' unlike the file maintenance report object.
        Dim oRpts As MITAREXSchedRpts =
                New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' The arrays here receive the scheduling object's output, and the same designer calls
        ' consume them as in the file maintenance reports.
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim FFields() As MITAREXRptFilterFields
        Dim fsrt() As Byte
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties


        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        FFields = Nothing
        fsrt = Nothing

        If MMUseReportServer(10, "Resource Listing") Then Exit Sub

        If Not (MMStartReport("Resource Listing")) Then Exit Sub
        InitPass(oRpts)
        With oRpts
            ' The scheduling object's build method for this listing. It runs before the accessors,
            ' as in the reports above.
            .MMRptResourceList()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            .ReportFilterSQLType(fsrt)
            Trans = .TransType
        End With


        With RptProp
            .ReportPreFilter = True
            ' Each scheduling listing has its own DrillType: 4 here, 5 for events and 6 for
            ' categories.
            .DrillType = 4
            .ReportName = "Resource Listing"
            .ReportOrigName = "Resource Listing"
            .ReportType = 10
        End With

        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            ' Columns are set before filter fields here, the reverse of the file maintenance
            ' reports. Each setter receives a separate argument.
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            ' Only the title header in slot 1 is set. The scheduling listings set no slot 6
            ' header.
            .SetReportHeader(1, "Resource Listing", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")
        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing
        FFields = Nothing


    End Sub

    'End Resource List
    'Event Listing Report 
    Public Sub MMRptEventList()
        ' Same scheduling report class as the resource listing, constructed with the same seven
        ' globals.
        Dim oRpts As MITAREXSchedRpts =
                New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' No filter field array is declared for this report. Neither the report object nor the
        ' designer is asked for filter fields.
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim fsrt() As Byte
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties
        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        fsrt = Nothing

        If MMUseReportServer(10, "Event Listing") Then Exit Sub

        If Not (MMStartReport("Event Listing")) Then Exit Sub
        InitPass(oRpts)
        With oRpts
            .MMRptEventList()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            ' ReportFilterSQLType is still read and passed on even though no filter fields are.
            .ReportFilterSQLType(fsrt)
            Trans = .TransType
        End With


        With RptProp
            .ReportPreFilter = True
            ' DrillType 5, with ReportPreFilter still True as in every other Sub here.
            .DrillType = 5
            .ReportName = "Event Listing"
            .ReportOrigName = "Event Listing"
            .ReportType = 10
        End With

        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            ' The designer receives columns but never a ReportFilterFields call in this Sub.
            .ReportColumns(Cols)
            .SetReportHeader(1, "Event Listing", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")
        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing


    End Sub

    ' Category List 
    Public Sub MMRptCategoryList()
        ' Third scheduling listing. Its steps match the resource listing, including the
        ' columns-then-filter-fields order on the designer.
        Dim oRpts As MITAREXSchedRpts =
                New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim FFields() As MITAREXRptFilterFields
        Dim fsrt() As Byte
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties


        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        FFields = Nothing
        fsrt = Nothing

        If MMUseReportServer(10, "Category Listing") Then Exit Sub

        If Not (MMStartReport("Category Listing")) Then Exit Sub
        InitPass(oRpts)
        With oRpts
            .MMRptCategoryList()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            .ReportFilterSQLType(fsrt)
            Trans = .TransType
        End With


        With RptProp
            .ReportPreFilter = True
            ' DrillType 6 distinguishes this listing from the resource (4) and event (5) listings.
            .DrillType = 6
            .ReportName = "Category Listing"
            .ReportOrigName = "Category Listing"
            .ReportType = 10
        End With

        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            ' Title header only, in slot 1, followed by the shared footer.
            .SetReportHeader(1, "Category Listing", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")
        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing
        FFields = Nothing


    End Sub

    'End Category List
    Public Sub MMRptPatientChartDemo(Optional ByRef sValue As String = "")
        ' General reports object. Unlike the file maintenance object, it is also given
        ' gcTransMisc, but not gcODBCRS.
        Dim oRpts As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim TransSQL() As MITAREXTransTSType
        Dim TempTables() As BelraVo
        Dim Cols() As MITAREXReportColumns
        Dim FFields() As MITAREXRptFilterFields
        Dim fsrt() As Byte
        Dim RptDes As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity,
                                           gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As MITAREXTransType = New MITAREXTransType
        Dim RptProp As New MITAREXRptProperties
        ' Holds the one display name used for the server check, the start check, the properties
        ' and the header.
        Dim sReptName As String

        TransSQL = Nothing
        TempTables = Nothing
        Cols = Nothing
        FFields = Nothing
        fsrt = Nothing
        ' For example, sValue "Patient Providers" gives "Patient Chart Demographics with
        ' Providers". "Sliding Fee Patient" keeps its own text, and the default "" or any other
        ' value gives "Patient Chart Demographics".
        If sValue = "Patient Providers" Then
            sReptName = "Patient Chart Demographics with Providers"
        Else
            If sValue = "Sliding Fee Patient" Then
                sReptName = "Sliding Fee Patient"
            Else
                sReptName = "Patient Chart Demographics"
            End If
        End If
        ' Report code 35 applies only to the sliding fee variant, and 7 to both demographics
        ' variants. The same split sets ReportType below, keeping the server check and the
        ' properties in agreement.
        If sValue = "Sliding Fee Patient" Then
            If MMUseReportServer(35, sReptName) Then Exit Sub
        Else
            If MMUseReportServer(7, sReptName) Then Exit Sub
        End If


        If Not (MMStartReport(sReptName)) Then Exit Sub
        InitPass(oRpts)
        With oRpts
            ' The same sValue tests pick the build method, so each variant gets the SQL matching
            ' the name chosen above. sValue is never assigned, so the ByRef caller variable is
            ' left unchanged.
            If sValue = "Patient Providers" Then
                .MMRptPatientChartDemoWithProv()
            Else
                If sValue = "Sliding Fee Patient" Then
                    .MMRptPatientChartDemoSF()
                Else
                    .MMRptPatientChartDemo()
                End If
            End If
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            .ReportFilterSQLType(fsrt)
            Trans = .TransType
        End With
        With RptProp
            .ReportPreFilter = True
            ' DrillType 3 is used for all three variants. Only ReportType varies with sValue.
            .DrillType = 3
            .ReportName = sReptName
            .ReportOrigName = sReptName
            If sValue = "Sliding Fee Patient" Then
                .ReportType = 35
            Else
                .ReportType = 7
            End If

            ' Only this report sets a level of detail. The listing reports leave ReportLevel at
            ' the MITAREXRptProperties default.
            .ReportLevel = ReportLevelOfDetail.levPatient
        End With
        InitPass(RptDes)
        With RptDes
            .MDIParent = GetParentForm()
            .Trans = Trans
            .ReportProperties = RptProp
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(fsrt)
            .ReportColumns(Cols)
            .ReportFilterFields(FFields)
            ' Slot 6 holds the text form of the practice preference looked up with False as the
            ' second argument, instead of the fixed CStr(False) used by the file maintenance
            ' reports.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.ASSEMBLE_BILLING_SYSTEM_FOR_WORKSTATION, False)), 1, Nothing)
            ' The title in slot 1 is sReptName, so the header shows whichever of the three names
            ' was chosen.
            .SetReportHeader(1, sReptName, 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        ' The same cleanup as the other reports. The pointer is reset only when the Sub reaches
        ' this point past both early exits.
        SetMousePointer("UNSET")


        RptDes = Nothing
        RptProp = Nothing
        Trans = Nothing
        oRpts = Nothing
        Cols = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        fsrt = Nothing
        FFields = Nothing

    End Sub

End Module
