' Six report entry points share one pipeline: a financial-report object builds the report's SQL,
' temp tables, columns, filter fields and filter SQL types, and a report designer receives them
' with display properties, headers and a footer, then renders with Go. Two gates control the flow.
' MMUseReportServer(5, name) can end the sub at once, and otherwise MMStartReport(name) must
' return True before any building starts. Both objects get the same module-level globals (gcMisc,
' gcODBC, gcPlayBook and others), which are the only shared state. The steps run in a fixed order:
' InitPass on each object, the report-specific build call, the getters, the designer setters, and
' Go last.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Sql.General.Properties
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.MainApplication.Common

Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents

Partial Public Module modReportListings

#Region "Financials"


    ''' <summary>
    ''' Builds and shows the payments report grouped by line-item reason code. Its only differences
    ''' from MMRptRefundsWithLnItmRsnCd are the "C" argument and the title strings.
    ''' </summary>
    Public Sub MMRptPaymentsWithLnItmRsnCd()

    Dim lcReport As MITAREXFinancialRpts
    Dim lvTransSQL() As MITAREXTransTSType
    Dim lvTempTables() As BelraVo
    Dim lvReportCols() As MITAREXReportColumns
        Dim lvFilterFields() As MITAREXRptFilterFields
        Dim lvSQLFilterTypes As Byte()
        Dim lrReportDesigner As SydeNia
        Dim lcTransType As MITAREXTransType
        Dim lcRptProperties As MITAREXRptProperties

        ' The six global service objects passed here are the same ones the designer gets below, so
        ' both objects work against the same ODBC connection and settings globals.
        lcReport = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' The four arrays and the byte array stay Nothing until the report's getters run. Whatever
        ' those calls leave in them is exactly what the designer is given later.
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvReportCols = Nothing
        lvFilterFields = Nothing
        ' The CType gives the Nothing a definite type so the argument binds to the license
        ' parameter. A bare Nothing can be ambiguous when overloads differ at that position.
        lrReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        lcTransType = New MITAREXTransType
        lcRptProperties = New MITAREXRptProperties
        lvSQLFilterTypes = Nothing
        ' When the report server takes the request, the sub returns here. That skips
        ' MMStartReport, all building, and the reset of locals to Nothing at the end, which then
        ' simply go out of scope. The 5 matches the ReportType set below.
        If MMUseReportServer(5, "Payments With Reason Code By Line Item") Then Exit Sub
        ' If MMStartReport returns False, nothing is built or shown, and the sub goes straight to
        ' the cleanup block without resetting the mouse pointer.
        If MMStartReport("Payments With Reason Code By Line Item") Then

            ' InitPass runs on the report object before any of its members are called. The
            ' designer gets the same treatment before its setters.
            InitPass(lcReport)
            With lcReport
                ' The build call must come before the getters below, because they read what it
                ' prepared. The "C" argument is what separates this payments report from the
                ' refunds version, which passes "R" to the same method.
                .MMRptReasonCodesByLineItem("C")
                ' Each getter fills one local. The designer needs all five, so leaving one out
                ' would give it a Nothing for that part.
                .TransSQL(lvTransSQL)
                .TempTables(lvTempTables)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .ReportFilterSQLType(lvSQLFilterTypes)
                ' This replaces the MITAREXTransType created at the top; that earlier instance is
                ' used only if the report never starts.
                lcTransType = .TransType
            End With
            With lcRptProperties
                .ReportPreFilter = True
                ' DrillType 9, SubTotalCount and the totals texts are identical in all six subs,
                ' so a change meant for every financial listing must be made in each one.
                .DrillType = 9
                ' ReportName and ReportOrigName get the same string, and the title also appears in
                ' MMUseReportServer, MMStartReport and header 1. All four places must match when
                ' the report is renamed.
                .ReportName = "Payments With Reason Code By Line Item"
                .ReportOrigName = "Payments With Reason Code By Line Item"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                ' rlParentRpt marks this as a top-level report rather than a drilled-into child.
                ' Every sub in this region uses this level.
                .ReportLevel = ReportLevelOfDetail.rlParentRpt
            End With
            InitPass(lrReportDesigner)
            With lrReportDesigner
                ' GetParentForm supplies the MDI container, so the rendered report opens inside
                ' the main window.
                .MDIParent = GetParentForm()
                ' This is the TransType taken from the report after the build, not the blank one
                ' created at the start.
                .Trans = lcTransType
                .ReportProperties = lcRptProperties
                ' The designer's setters take the arrays in a different order than the report's
                ' getters produced them. Each one is matched by name, so the order between these
                ' setters has no bearing on which array goes where.
                .SetReportTempTable(lvTempTables)
                .ReportSQL(lvTransSQL)
                .ReportFilterSQLType(lvSQLFilterTypes)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                ' Header 1 carries the report title. Header 2 is a template whose two placeholders
                ' both use the token ^1, and it is passed through as a literal.
                .SetReportHeader(1, "Payments With Reason Code By Line Item", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                ' Go runs only after every property, array, header and footer has been set.
                ' Setting anything after this call would come too late for this run.
                .Go()
            End With
            ' The pointer is reset only on the path where the report started. The report-server
            ' exit and the MMStartReport-false path never reach this line.
            SetMousePointer("UNSET")
        End If

        ' Every local is set to Nothing on both the started and not-started paths, so the
        ' references go before the sub returns.
        lrReportDesigner = Nothing
        lcRptProperties = Nothing
        lcTransType = Nothing
        lcReport = Nothing
        lvReportCols = Nothing
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvFilterFields = Nothing
        lvSQLFilterTypes = Nothing
    End Sub

    ''' <summary>
    ''' Same pipeline as the line-item payments report, but it calls MMRptReasonCodesByTransaction.
    ''' That groups reason codes per transaction instead of per line item.
    ''' </summary>
    Public Sub MMRptPaymentsWithTransRsnCd()

    Dim lcReport As MITAREXFinancialRpts
    Dim lvTransSQL() As MITAREXTransTSType
    Dim lvTempTables() As BelraVo
    Dim lvReportCols() As MITAREXReportColumns
        Dim lvFilterFields() As MITAREXRptFilterFields
        Dim lvSQLFilterTypes As Byte()
        Dim lrReportDesigner As SydeNia
        Dim lcTransType As MITAREXTransType
        Dim lcRptProperties As MITAREXRptProperties

        lcReport = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvReportCols = Nothing
        lvFilterFields = Nothing
        lrReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        lcTransType = New MITAREXTransType
        lcRptProperties = New MITAREXRptProperties
        lvSQLFilterTypes = Nothing
        ' The server check and MMStartReport use the transaction-level title, so they are handled
        ' as separate requests from the line-item variant.
        If MMUseReportServer(5, "Payments With Reason Code By Transaction") Then Exit Sub
        If MMStartReport("Payments With Reason Code By Transaction") Then

            InitPass(lcReport)
            With lcReport
                ' "C" gives the payments side of the transaction-level reason-code report.
                ' MMRptRefundsWithTransRsnCd passes "R" to this same method.
                .MMRptReasonCodesByTransaction("C")
                .TransSQL(lvTransSQL)
                .TempTables(lvTempTables)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .ReportFilterSQLType(lvSQLFilterTypes)
                ' As in the other subs, this takes over from the instance created before the
                ' gates.
                lcTransType = .TransType
            End With
            With lcRptProperties
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Payments With Reason Code By Transaction"
                .ReportOrigName = "Payments With Reason Code By Transaction"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.rlParentRpt
            End With
            InitPass(lrReportDesigner)
            With lrReportDesigner
                .MDIParent = GetParentForm()
                .Trans = lcTransType
                .ReportProperties = lcRptProperties
                .SetReportTempTable(lvTempTables)
                .ReportSQL(lvTransSQL)
                .ReportFilterSQLType(lvSQLFilterTypes)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .SetReportHeader(1, "Payments With Reason Code By Transaction", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            SetMousePointer("UNSET")
        End If

        lrReportDesigner = Nothing
        lcRptProperties = Nothing
        lcTransType = Nothing
        lcReport = Nothing
        lvReportCols = Nothing
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvFilterFields = Nothing
        lvSQLFilterTypes = Nothing
    End Sub

    ''' <summary>
    ''' This is the refunds counterpart of MMRptPaymentsWithLnItmRsnCd. Only the "R" argument and
    ''' the titles differ, so the two should be changed together.
    ''' </summary>
    Public Sub MMRptRefundsWithLnItmRsnCd()

    Dim lcReport As MITAREXFinancialRpts
    Dim lvTransSQL() As MITAREXTransTSType
    Dim lvTempTables() As BelraVo
    Dim lvReportCols() As MITAREXReportColumns
        Dim lvFilterFields() As MITAREXRptFilterFields
        Dim lvSQLFilterTypes As Byte()
        Dim lrReportDesigner As SydeNia
        Dim lcTransType As MITAREXTransType
        Dim lcRptProperties As MITAREXRptProperties

        lcReport = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvReportCols = Nothing
        lvFilterFields = Nothing
        lrReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        lcTransType = New MITAREXTransType
        lcRptProperties = New MITAREXRptProperties
        lvSQLFilterTypes = Nothing
        If MMUseReportServer(5, "Refunds With Reason Code By Line Item") Then Exit Sub
        If MMStartReport("Refunds With Reason Code By Line Item") Then

            InitPass(lcReport)
            With lcReport
                ' "R" chooses refunds in the shared line-item reason-code builder, in place of the
                ' "C" the payments report passes.
                .MMRptReasonCodesByLineItem("R")
                .TransSQL(lvTransSQL)
                .TempTables(lvTempTables)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .ReportFilterSQLType(lvSQLFilterTypes)
                lcTransType = .TransType
            End With
            With lcRptProperties
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Refunds With Reason Code By Line Item"
                .ReportOrigName = "Refunds With Reason Code By Line Item"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.rlParentRpt
            End With
            InitPass(lrReportDesigner)
            With lrReportDesigner
                .MDIParent = GetParentForm()
                .Trans = lcTransType
                .ReportProperties = lcRptProperties
                .SetReportTempTable(lvTempTables)
                .ReportSQL(lvTransSQL)
                .ReportFilterSQLType(lvSQLFilterTypes)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                ' The title text here, the ReportName above and the strings given to the two gates
                ' all read "Refunds With Reason Code By Line Item".
                .SetReportHeader(1, "Refunds With Reason Code By Line Item", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            SetMousePointer("UNSET")
        End If

        lrReportDesigner = Nothing
        lcRptProperties = Nothing
        lcTransType = Nothing
        lcReport = Nothing
        lvReportCols = Nothing
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvFilterFields = Nothing
        lvSQLFilterTypes = Nothing
    End Sub

    ''' <summary>
    ''' This is the refunds counterpart of MMRptPaymentsWithTransRsnCd. It uses the
    ''' transaction-level builder with "R".
    ''' </summary>
    Public Sub MMRptRefundsWithTransRsnCd()

    Dim lcReport As MITAREXFinancialRpts
    Dim lvTransSQL() As MITAREXTransTSType
    Dim lvTempTables() As BelraVo
    Dim lvReportCols() As MITAREXReportColumns
        Dim lvFilterFields() As MITAREXRptFilterFields
        Dim lvSQLFilterTypes As Byte()
        Dim lrReportDesigner As SydeNia
        Dim lcTransType As MITAREXTransType
        Dim lcRptProperties As MITAREXRptProperties

        lcReport = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvReportCols = Nothing
        lvFilterFields = Nothing
        lrReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        lcTransType = New MITAREXTransType
        lcRptProperties = New MITAREXRptProperties
        lvSQLFilterTypes = Nothing
        If MMUseReportServer(5, "Refunds With Reason Code By Transaction") Then Exit Sub
        If MMStartReport("Refunds With Reason Code By Transaction") Then

            InitPass(lcReport)
            With lcReport
                ' Same builder as the payments-by-transaction report, and only this argument
                ' changes: "R" here against "C" there.
                .MMRptReasonCodesByTransaction("R")
                .TransSQL(lvTransSQL)
                .TempTables(lvTempTables)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .ReportFilterSQLType(lvSQLFilterTypes)
                lcTransType = .TransType
            End With
            With lcRptProperties
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Refunds With Reason Code By Transaction"
                .ReportOrigName = "Refunds With Reason Code By Transaction"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.rlParentRpt
            End With
            InitPass(lrReportDesigner)
            With lrReportDesigner
                .MDIParent = GetParentForm()
                .Trans = lcTransType
                .ReportProperties = lcRptProperties
                .SetReportTempTable(lvTempTables)
                .ReportSQL(lvTransSQL)
                .ReportFilterSQLType(lvSQLFilterTypes)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                ' The header title and the report name match the strings given to
                ' MMUseReportServer and MMStartReport for this report.
                .SetReportHeader(1, "Refunds With Reason Code By Transaction", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            SetMousePointer("UNSET")
        End If

        lrReportDesigner = Nothing
        lcRptProperties = Nothing
        lcTransType = Nothing
        lcReport = Nothing
        lvReportCols = Nothing
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvFilterFields = Nothing
        lvSQLFilterTypes = Nothing
    End Sub

    ''' <summary>
    ''' A refunds listing with no reason-code breakdown. Its build call takes no argument, unlike
    ''' the four reason-code subs above.
    ''' </summary>
    Public Sub MMRptRefunds()

    Dim lcReport As MITAREXFinancialRpts
    Dim lvTransSQL() As MITAREXTransTSType
    Dim lvTempTables() As BelraVo
    Dim lvReportCols() As MITAREXReportColumns
        Dim lvFilterFields() As MITAREXRptFilterFields
        Dim lvSQLFilterTypes As Byte()
        Dim lrReportDesigner As SydeNia
        Dim lcTransType As MITAREXTransType
        Dim lcRptProperties As MITAREXRptProperties

        lcReport = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvReportCols = Nothing
        lvFilterFields = Nothing
        lrReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        lcTransType = New MITAREXTransType
        lcRptProperties = New MITAREXRptProperties
        lvSQLFilterTypes = Nothing
        If MMUseReportServer(5, "Refunds") Then Exit Sub
        If MMStartReport("Refunds") Then

            InitPass(lcReport)
            With lcReport
                ' MMRptRefunds on the report object is a separate builder from the reason-code
                ' methods. Its results reach the designer through the same five getters.
                .MMRptRefunds()
                .TransSQL(lvTransSQL)
                .TempTables(lvTempTables)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .ReportFilterSQLType(lvSQLFilterTypes)
                lcTransType = .TransType
            End With
            With lcRptProperties
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Refunds"
                .ReportOrigName = "Refunds"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.rlParentRpt
            End With
            InitPass(lrReportDesigner)
            With lrReportDesigner
                .MDIParent = GetParentForm()
                .Trans = lcTransType
                .ReportProperties = lcRptProperties
                .SetReportTempTable(lvTempTables)
                .ReportSQL(lvTransSQL)
                .ReportFilterSQLType(lvSQLFilterTypes)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                ' The title is just "Refunds", and it also acts as the key passed to both gates.
                .SetReportHeader(1, "Refunds", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            SetMousePointer("UNSET")
        End If

        lrReportDesigner = Nothing
        lcRptProperties = Nothing
        lcTransType = Nothing
        lcReport = Nothing
        lvReportCols = Nothing
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvFilterFields = Nothing
        lvSQLFilterTypes = Nothing
    End Sub

    ''' <summary>
    ''' reportType is optional and defaults to "". It is passed unchanged to the report's own
    ''' MMRptCharges, and it also picks the ReportName below.
    ''' </summary>
    Public Sub MMRptCharges(Optional ByVal reportType As String = "")
        Dim lcReport As MITAREXFinancialRpts
        Dim lvTransSQL() As MITAREXTransTSType
        Dim lvTempTables() As BelraVo
        Dim lvReportCols() As MITAREXReportColumns
        Dim lvFilterFields() As MITAREXRptFilterFields
        Dim lvSQLFilterTypes As Byte()
        Dim lrReportDesigner As SydeNia
        Dim lcTransType As MITAREXTransType
        Dim lcRptProperties As MITAREXRptProperties

        lcReport = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvReportCols = Nothing
        lvFilterFields = Nothing
        lcTransType = New MITAREXTransType
        lcRptProperties = New MITAREXRptProperties
        lvSQLFilterTypes = Nothing
        ' The designer is created after the properties object here, while the other subs do it
        ' earlier. Each object is only constructed at this point, and none is used before
        ' InitPass, so the order has no effect on the run.
        lrReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        ' Both gates always use "Charges", even when reportType asks for the daily variant. The
        ' server and start checks therefore cannot tell the two apart.
        If MMUseReportServer(5, "Charges") Then Exit Sub
        If MMStartReport("Charges") Then

            InitPass(lcReport)
            With lcReport
                ' The caller's reportType goes to the builder, so the SQL and columns can vary
                ' with it. The designer setup that follows is the same for every value.
                .MMRptCharges(reportType)
                .TransSQL(lvTransSQL)
                .TempTables(lvTempTables)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                .ReportFilterSQLType(lvSQLFilterTypes)
                lcTransType = .TransType
            End With
            With lcRptProperties
                .ReportPreFilter = True
                .DrillType = 9
                ' The match ignores case. "MyDailyCharges" or "MYDAILYCHARGES" both give the name
                ' "MyDailyCharges", while "" (the default) or any other string gives "Charges".
                If reportType.ToLower = "mydailycharges" Then
                    .ReportName = "MyDailyCharges"
                    .ReportOrigName = "MyDailyCharges"
                Else
                    .ReportName = "Charges"
                    .ReportOrigName = "Charges"
                End If

                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.rlParentRpt
            End With
            InitPass(lrReportDesigner)
            With lrReportDesigner
                .MDIParent = GetParentForm()
                .Trans = lcTransType
                .ReportProperties = lcRptProperties
                .SetReportTempTable(lvTempTables)
                .ReportSQL(lvTransSQL)
                .ReportFilterSQLType(lvSQLFilterTypes)
                .ReportColumns(lvReportCols)
                .ReportFilterFields(lvFilterFields)
                ' Header 1 stays "Charges" for every reportType. Only ReportName and
                ' ReportOrigName carry the "MyDailyCharges" name.
                .SetReportHeader(1, "Charges", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            ' As in the other subs, the pointer reset happens only after Go on the started path.
            SetMousePointer("UNSET")
        End If

        lrReportDesigner = Nothing
        lcRptProperties = Nothing
        lcTransType = Nothing
        lcReport = Nothing
        lvReportCols = Nothing
        lvTransSQL = Nothing
        lvTempTables = Nothing
        lvFilterFields = Nothing
        lvSQLFilterTypes = Nothing
    End Sub

#End Region

End Module
