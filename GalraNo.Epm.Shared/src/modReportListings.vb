' Launches a set of listing and financial reports in the report designer, one public procedure per
' report. Each procedure follows the same pipeline: it checks MMUseReportServer and MMStartReport,
' then asks a report generator object (a general or financial Sql report class) to build its SQL,
' temp tables, columns and filter fields. It passes those results and a properties object to a
' SydeNia designer, sets headers and a footer, and calls Go. The generator, designer, properties
' and arrays are all locals created per call, and the only shared inputs are the module-level gc*
' service objects given to both constructors. In each procedure, the report type number given to
' MMUseReportServer equals the ReportType set on the properties.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.ICS
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.Components.Reports.Properties
Partial Public Module modReportListings

#Region " Modular Variables "

    Private mbMousePointer As Boolean
#End Region

#Region " Refactored Report Access "
    ''' <summary>
    ''' Opens the Person Employers listing from the general report generator, with drill type 3 and
    ''' a header built partly from a practice preference. Unlike the other procedures here, it
    ''' checks MMStartReport before MMUseReportServer. It also sends a failed start, a runtime error
    ''' and normal completion all through the Error_Exit block.
    ''' </summary>
    Public Sub MMRptPersonEmployers(Optional ByRef sMode As String = "", Optional ByRef sSource2ID As String = vbNullString, Optional ByRef sSource3ID As String = vbNullString)
        Dim oReport As New Components.Reports.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oReportFiles() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oReportTempTable() As Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing

        ' The designer gets the same gc* service objects as the generator, plus gcODBCRS. The
        ' license argument is an explicitly typed Nothing and the last argument is Nothing.
        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterFieldsSQLType() As Byte = Nothing

        ' From here on, any runtime error jumps to Error_Renamed.
        On Error GoTo Error_Renamed

        Dim sReportID As String
        sReportID = "PersonEmployers"
        ' A False result skips building the report entirely and goes straight to the cleanup in
        ' Error_Exit, so no designer window is opened.
        If MMStartReport(sReportID) = False Then
            GoTo Error_Exit
        End If

        ' The same value 7 is passed to MMUseReportServer here and set as ReportType below; keep
        ' the two equal if either changes.
        Dim iReportType As Short = 7
        Dim sReportName As String = "Person Employers"
        ' When MMUseReportServer returns True, the procedure leaves with Exit Sub and bypasses
        ' Error_Exit, so neither the cleanup nor gcMisc.ReRaiseError runs on that path.
        If MMUseReportServer(iReportType, sReportName) = True Then Exit Sub

        ' InitPass runs on the generator before MMRptPersonEmployers builds the SQL. The calls
        ' after that read the trans SQL, temp tables, columns, filter fields and filter SQL types
        ' back into the local arrays. TransType then replaces the oTrans instance created at its
        ' declaration.
        InitPass(oReport)
        With oReport
            .MMRptPersonEmployers()
            .TransSQL(oReportFiles)
            .TempTables(oReportTempTable)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            oTrans = .TransType
        End With
        ' ReportName and ReportOrigName both hold the display title. DrillType and ReportType are
        ' the values that vary between the procedures of this module.
        With oReportProperties
            .ReportPreFilter = True
            .DrillType = 3
            .ReportName = "Person Employers"
            .ReportOrigName = "Person Employers"
            .ReportType = 7
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(oReportTempTable)
            .ReportSQL(oReportFiles)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            .ReportFilterFields(oReportFilterFields)
            .ReportColumns(oReportColumns)
            ' Header slot 6 takes its text from a practice preference fetched through
            ' gcODBC.GetPracticePref with False as the second argument and converted with CStr.
            ' Slot 1 is set to an empty string and slot 2 carries the title.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, Components.App.PreferenceKeyID), False)), 1)
            .SetReportHeader(1, "", 1)
            .SetReportHeader(2, "Person Employers", 1)
            .SetReportFooter(1, "Confidential")
            ' Go is the final call. It comes only after the trans, properties, temp tables, SQL,
            ' filter SQL types, filter fields, columns, headers and footer have all been handed to
            ' the designer.
            .Go()
        End With
        SetMousePointer("UNSET")

' Normal completion also falls through into this label. So the locals are released and
' gcMisc.ReRaiseError is called after a successful run, after an error, and after a False from
' MMStartReport.
Error_Exit:
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTrans = Nothing
        oReport = Nothing
        oReportColumns = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
' Reports the error through gcMisc.MMErrorMsg, tagged with this module's and this procedure's
' names, then jumps back to Error_Exit. The Exit Sub above keeps the normal path from falling into
' this handler.
Error_Renamed:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptPersonEmployers")
        GoTo Error_Exit
    End Sub

    ''' <summary>
    ''' Opens the Insurance Aging Analysis at line-item detail from the financial report generator.
    ''' This procedure installs no error handler, so runtime errors go to the caller. Both early
    ''' exits return before any object is initialized and before the mouse pointer is reset.
    ''' </summary>
    Public Sub MMRptInsuranceAgingAnalysis()
        Dim oReport As New Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oReportFiles() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oReportTempTable() As Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing

        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterFieldsSQLType() As Byte = Nothing

        ' Here the server check comes before MMStartReport, the reverse of MMRptPersonEmployers.
        ' Report type 2 matches the ReportType set below.
        Dim sReportName As String = "Insurance Aging Analysis"
        If MMUseReportServer(2, sReportName) = True Then Exit Sub

        ' Setting the same literal again means MMStartReport receives exactly this title, whatever
        ' happened to the variable during the previous call.
        sReportName = "Insurance Aging Analysis"
        If MMStartReport(sReportName) = False Then Exit Sub

        InitPass(oReport)
        With oReport
            .MMRptInsuranceAgingAnalysis()
            .TransSQL(oReportFiles)
            .TempTables(oReportTempTable)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            oTrans = .TransType
        End With
        ' These property values are identical in MMRptRespInsuranceAgingAnalysis and
        ' MMRptAgingCategories, which differ only in their names and generator method. Subtotals
        ' are summed, with "Totals for" and "TOTALS" labels, at DetailLine level.
        With oReportProperties
            .DrillType = 9
            .ReportPreFilter = True
            .ReportName = "Insurance Aging Analysis"
            .ReportOrigName = "Insurance Aging Analysis"
            .SubTotalSum = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 2
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.DetailLine
        End With
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(oReportTempTable)
            .ReportSQL(oReportFiles)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .SetReportHeader(1, "Insurance Aging Analysis", 1)
            .SetReportHeader(2, "Line Item", 1)
            ' The "^1" marker is passed to the designer unchanged; this procedure supplies no
            ' value for it.
            .SetReportHeader(3, "As of ^1", 1)
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        ' Reached only when no step above raised an error. The mouse pointer is reset to "UNSET"
        ' after Go returns.
        SetMousePointer("UNSET")

        ' Releases every local reference, including all five arrays.
        oReport = Nothing
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTrans = Nothing
        oReportFiles = Nothing
        oReportTempTable = Nothing
        oReportColumns = Nothing
        oReportFilterFields = Nothing
        oReportFilterFieldsSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Same pipeline and settings as MMRptInsuranceAgingAnalysis. The difference is that the
    ''' generator's MMRptRespInsuranceAgingAnalysis builds the SQL, and the title, names and header
    ''' 1 all use the "Age Responsible Balances Only" wording.
    ''' </summary>
    Public Sub MMRptRespInsuranceAgingAnalysis()
        Dim oReport As New Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oReportFiles() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oReportTempTable() As Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing

        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterFieldsSQLType() As Byte = Nothing

        ' Report type 2 is shared with the other aging listings, so the title string is what
        ' distinguishes this report at the server check and at MMStartReport.
        Dim sReportName As String = "Insurance Aging Analysis - Age Responsible Balances Only"
        If MMUseReportServer(2, sReportName) = True Then Exit Sub

        sReportName = "Insurance Aging Analysis - Age Responsible Balances Only"
        If MMStartReport(sReportName) = False Then Exit Sub

        InitPass(oReport)
        With oReport
            .MMRptRespInsuranceAgingAnalysis()
            .TransSQL(oReportFiles)
            .TempTables(oReportTempTable)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            oTrans = .TransType
        End With
        With oReportProperties
            .DrillType = 9
            .ReportPreFilter = True
            .ReportName = "Insurance Aging Analysis - Age Responsible Balances Only"
            .ReportOrigName = "Insurance Aging Analysis - Age Responsible Balances Only"
            .SubTotalSum = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 2
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.DetailLine
        End With
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(oReportTempTable)
            .ReportSQL(oReportFiles)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            ' Header 1 repeats ReportName; headers 2 and 3 are identical to those of the plain
            ' insurance aging report.
            .SetReportHeader(1, "Insurance Aging Analysis - Age Responsible Balances Only", 1)
            .SetReportHeader(2, "Line Item", 1)
            .SetReportHeader(3, "As of ^1", 1)
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

        oReport = Nothing
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTrans = Nothing
        oReportFiles = Nothing
        oReportTempTable = Nothing
        oReportColumns = Nothing
        oReportFilterFields = Nothing
        oReportFilterFieldsSQLType = Nothing
    End Sub
    ''' <summary>
    ''' Builds the report titled "Practice Summary" from the generator's MMRptBalancing method, with
    ''' report type 8. Every title, name and header here uses "Practice Summary".
    ''' </summary>
    Public Sub MMRptBalancing()
        Dim oReport As New Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oReportFiles() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oReportTempTable() As Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing

        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterFieldsSQLType() As Byte = Nothing

        ' Type 8 here matches the ReportType 8 set in the properties below.
        Dim sReportName As String = "Practice Summary"
        If MMUseReportServer(8, sReportName) = True Then Exit Sub

        sReportName = "Practice Summary"
        If MMStartReport(sReportName) = False Then Exit Sub

        InitPass(oReport)
        With oReport
            .MMRptBalancing()
            .TransSQL(oReportFiles)
            .TempTables(oReportTempTable)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            oTrans = .TransType
        End With
        With oReportProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Practice Summary"
            .ReportOrigName = "Practice Summary"
            ' SubTotalCount is set instead of SubTotalSum, and no ReportLevel is assigned, unlike
            ' the aging listings. DrillType 9 and the totals text are the same as theirs.
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 8
        End With
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(oReportTempTable)
            .ReportSQL(oReportFiles)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .SetReportHeader(1, "Practice Summary", 1)
            ' Period header with two "^1" markers, the same wording that MMRptARPeriodSummary
            ' uses.
            .SetReportHeader(2, "From ^1 to ^1", 1)
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTrans = Nothing
        oReport = Nothing
        oReportColumns = Nothing
        oReportFiles = Nothing
        oReportTempTable = Nothing
        oReportFilterFields = Nothing
        oReportFilterFieldsSQLType = Nothing
    End Sub
    ''' <summary>
    ''' Opens the aging analysis by line item through the generator's MMRptAgingCategories. It uses
    ''' the same drill type, summed subtotals and detail level as the insurance aging reports.
    ''' </summary>
    Public Sub MMRptAgingCategories()
        Dim oReport As New Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oReportFiles() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oReportTempTable() As Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing

        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterFieldsSQLType() As Byte = Nothing

        Dim sReportName As String = "Aging Analysis By Line Item"
        If MMUseReportServer(2, sReportName) = True Then Exit Sub

        sReportName = "Aging Analysis By Line Item"
        If MMStartReport(sReportName) = False Then Exit Sub

        InitPass(oReport)
        With oReport
            .MMRptAgingCategories()
            .TransSQL(oReportFiles)
            .TempTables(oReportTempTable)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            oTrans = .TransType
        End With
        With oReportProperties
            .DrillType = 9
            .ReportPreFilter = True
            .ReportName = "Aging Analysis By Line Item"
            .ReportOrigName = "Aging Analysis By Line Item"
            .SubTotalSum = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 2
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.DetailLine
        End With
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(oReportTempTable)
            .ReportSQL(oReportFiles)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            ' Header 1 is the shorter "Aging Analysis", not ReportName, so the printed title
            ' differs from the name stored on the properties.
            .SetReportHeader(1, "Aging Analysis", 1)
            .SetReportHeader(2, "Line Item", 1)
            .SetReportHeader(3, "As of ^1", 1)
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

        oReport = Nothing
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTrans = Nothing
        oReportFiles = Nothing
        oReportTempTable = Nothing
        oReportColumns = Nothing
        oReportFilterFields = Nothing
        oReportFilterFieldsSQLType = Nothing

    End Sub
    ''' <summary>
    ''' Opens one of three A/R change reports, chosen by the two flags, which also go to the
    ''' generator. bPrimPayer is declared ByRef but is only read in this procedure.
    ''' </summary>
    Public Sub MMRptARPeriodSummary(ByRef bPrimPayer As Boolean, ByVal bEncRateMode As Boolean)
        Dim oReport As New Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim oReportFiles() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim oReportTempTable() As Components.Reports.TempTables.BelraVo = Nothing
        Dim oReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing

        Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTrans As Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterFieldsSQLType() As Byte = Nothing

        ' bEncRateMode overrides bPrimPayer when the title is picked. For example, bPrimPayer True
        ' with bEncRateMode False gives "Monthly Changes in A/R - Primary Payer" and type 6.
        ' bPrimPayer True with bEncRateMode True gives "Change in A/R By Encounter w/o Enc Rate"
        ' and type 35, because the second If replaces the first choice.
        Dim sReportName As String
        If bPrimPayer Then
            sReportName = "Monthly Changes in A/R - Primary Payer"
        Else
            sReportName = "Monthly Changes in A/R"
        End If
        If bEncRateMode Then
            sReportName = "Change in A/R By Encounter w/o Enc Rate"
        End If
        ' The same test picks 35 or 6 again in the properties block below. Both places must change
        ' together so that the server check and ReportType stay aligned.
        If bEncRateMode = True Then
            If MMUseReportServer(35, sReportName) = True Then Exit Sub
        Else
            If MMUseReportServer(6, sReportName) = True Then Exit Sub
        End If

        If MMStartReport(sReportName) = False Then Exit Sub

        InitPass(oReport)
        With oReport
            ' Both flags reach the generator before MMRptARPeriodSummary runs. PrimaryPayer is set
            ' from bPrimPayer even when bEncRateMode has replaced the title, so the title alone
            ' does not show which bPrimPayer value was sent.
            .PrimaryPayer = bPrimPayer
            .EncRate = bEncRateMode
            .MMRptARPeriodSummary()
            .TransSQL(oReportFiles)
            .TempTables(oReportTempTable)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            oTrans = .TransType
        End With
        ' No DrillType, subtotal flag or ReportLevel is set here, unlike the other procedures in
        ' this module. Only the labels, names and type are configured.
        With oReportProperties
            .ReportPreFilter = True
            .ReportName = sReportName
            .ReportOrigName = sReportName
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            If bEncRateMode = True Then
                .ReportType = 35
            Else
                .ReportType = 6
            End If
        End With
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(oReportTempTable)
            .ReportSQL(oReportFiles)
            .ReportFilterSQLType(oReportFilterFieldsSQLType)
            .ReportColumns(oReportColumns)
            .ReportFilterFields(oReportFilterFields)
            ' Header 1 uses the selected sReportName, so the printed title follows the flags in
            ' the same way ReportName does.
            .SetReportHeader(1, sReportName, 1)
            .SetReportHeader(2, "From ^1 to ^1", 1)
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        ' Skipped on both early exits above, as in the other procedures that install no error
        ' handler.
        SetMousePointer("UNSET")

        oReport = Nothing
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTrans = Nothing
        oReportFiles = Nothing
        oReportTempTable = Nothing
        oReportColumns = Nothing
        oReportFilterFields = Nothing
        oReportFilterFieldsSQLType = Nothing

    End Sub

#End Region

End Module
