#Region " IDE Settings "
' Indent Size: 2
' Tab Size: 2
#End Region
#Region " Option Statements "

Option Strict Off
Option Explicit On
Option Infer Off

#End Region
#Region " Imports Statements "

Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner

#End Region

Partial Public Module modReportListings

#Region " Revenue Management Reports "

  ''' <summary>
  ''' Each public sub here launches one financial report through the same two-stage path:
  ''' MMUseReportServer is asked first and, when it returns True, the sub exits; otherwise
  ''' MMStartReport decides whether the local run goes ahead. On a local run, a MITAREXFinancialRpts
  ''' builder runs its report-specific method, and then its getters hand the SQL, temp tables,
  ''' columns, filter fields, filter SQL type and trans type into local variables. Those values,
  ''' plus a MITAREXRptProperties filled inline, are passed to a SydeNia designer, whose Go call
  ''' comes last. Every sub then releases its locals, except after the report-server exit.
  ''' </summary>
  Public Sub MMRptUnduplicatedPatients()
    Dim FinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim TransSQL() As MITAREXTransTSType = Nothing
    Dim TempTables() As BelraVo = Nothing
    Dim Columns() As MITAREXReportColumns = Nothing
    Dim FilterFields() As MITAREXRptFilterFields = Nothing
    Dim ReportTransType As New MITAREXTransType
    Dim ReportProperties As New MITAREXRptProperties
    Dim FilterSQLType() As Byte = Nothing
    ' The designer is built before either check, so it exists even on runs that exit early. The
    ' cast gives the null argument a definite license type, which fixes which constructor overload
    ' the compiler picks.
    Dim Report As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    ' The 5 passed here is the same number set as ReportType below; change both together or server
    ' and local runs will use different types. This exit skips the cleanup at the end of the sub.
    If MMUseReportServer(CShort(5), "Unduplicated Patients") Then Exit Sub
    ' When this returns False, nothing below runs except the cleanup, so the mouse pointer is not
    ' reset on that path.
    If MMStartReport("Unduplicated Patients") Then
      ' InitPass is applied to the builder before any of its report calls, and to the designer
      ' before its members are set; every sub here keeps that order.
      InitPass(FinancialRpts)
      ' The report-specific call comes before the getters, so they read the builder after this
      ' report's definition has run.
      Call FinancialRpts.MMRptUnduplicatedPatients()
      Call FinancialRpts.TransSQL(TransSQL)
      Call FinancialRpts.TempTables(TempTables)
      Call FinancialRpts.ReportColumns(Columns)
      Call FinancialRpts.ReportFilterFields(FilterFields)
      Call FinancialRpts.ReportFilterSQLType(FilterSQLType)
      ' This replaces the MITAREXTransType created in the declarations, so the designer gets the
      ' instance the builder exposes.
      ReportTransType = FinancialRpts.TransType

      ' Properties not set here keep whatever a new MITAREXRptProperties holds.
      With ReportProperties
        .ReportPreFilter = True
        ' DrillType 9 is set only here and in the two contractual-analysis subs; the other subs
        ' leave it at its default.
        .DrillType = CByte(9)
        .ReportName = "Unduplicated Patients"
        .ReportOrigName = "Unduplicated Patients"
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        .ReportType = CByte(5)
        ' ReportLevel is set only in this sub.
        .ReportLevel = ReportLevelOfDetail.OneToSeven
      End With

      InitPass(Report)
      With Report
        ' Trans and ReportProperties are assigned before the data arrays and headers, and Go is
        ' the final call, after every input has been handed over.
        .MDIParent = GetParentForm
        .Trans = ReportTransType
        .ReportProperties = ReportProperties
        .SetReportTempTable(TempTables)
        .ReportSQL(TransSQL)
        .ReportFilterSQLType(FilterSQLType)
        .ReportColumns(Columns)
        .ReportFilterFields(FilterFields)
        ' The first argument numbers the header row; row 2 carries a template with two ^1 markers,
        ' which is passed to the designer as written.
        .SetReportHeader(CShort(1), "Unduplicated Patients", CByte(1), Nothing)
        .SetReportHeader(CShort(2), "From ^1 to ^1", CByte(1), Nothing)
        ' Every sub here sets the same single footer row.
        .SetReportFooter(CShort(1), "Confidential", CByte(0))
        .Go()
      End With
      ' The pointer is reset only on the path where the report actually ran.
      SetMousePointer("UNSET")
    End If
    ' The cleanup releases every local, and runs whether or not MMStartReport allowed the report.
    Report = Nothing
    ReportProperties = Nothing
    ReportTransType = Nothing
    FinancialRpts = Nothing
    Columns = Nothing
    TransSQL = Nothing
    TempTables = Nothing
    FilterFields = Nothing
    FilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' This follows the same path as the unduplicated-patients sub, with report type 3 and no
  ''' ReportLevel. It also hands gcBizModel to the designer.
  ''' </summary>
  Public Sub MMRptContractualAnalysis()
    Dim FinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim TransSQL() As MITAREXTransTSType = Nothing
    Dim TempTables() As BelraVo = Nothing
    Dim Columns() As MITAREXReportColumns = Nothing
    Dim FilterFields() As MITAREXRptFilterFields = Nothing
    Dim Report As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim ReportTransType As New MITAREXTransType
    Dim ReportProperties As New MITAREXRptProperties
    Dim FilterSQLType() As Byte = Nothing

    ' Type 3 is shared with the anesthesia version below; this number and ReportType must stay
    ' equal.
    If MMUseReportServer(CShort(3), "Contractual Analysis") Then Exit Sub
    If MMStartReport("Contractual Analysis") Then
      InitPass(FinancialRpts)
      Call FinancialRpts.MMRptContractualAnalysis()
      Call FinancialRpts.TransSQL(TransSQL)
      Call FinancialRpts.TempTables(TempTables)
      Call FinancialRpts.ReportColumns(Columns)
      Call FinancialRpts.ReportFilterFields(FilterFields)
      Call FinancialRpts.ReportFilterSQLType(FilterSQLType)
      ' As in the first sub, this replaces the trans type created in the declarations with the one
      ' the builder exposes.
      ReportTransType = FinancialRpts.TransType

      With ReportProperties
        .ReportPreFilter = True
        .DrillType = CByte(9)
        .ReportName = "Contractual Analysis"
        .ReportOrigName = "Contractual Analysis"
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        ' ReportType 3 matches the number given to MMUseReportServer above.
        .ReportType = CByte(3)
      End With
      InitPass(Report)
      With Report
        ' NGBizModel is set only in this sub and the anesthesia one, before the other designer
        ' members.
        .NGBizModel = gcBizModel
        .MDIParent = GetParentForm
        .Trans = ReportTransType
        .ReportProperties = ReportProperties
        .SetReportTempTable(TempTables)
        .ReportSQL(TransSQL)
        .ReportFilterSQLType(FilterSQLType)
        .ReportColumns(Columns)
        .ReportFilterFields(FilterFields)
        .SetReportHeader(CShort(1), "Contractual Analysis", CByte(1), Nothing)
        .SetReportHeader(CShort(2), "From ^1 to ^1", CByte(1), Nothing)
        .SetReportFooter(CShort(1), "Confidential", CByte(0))
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    Report = Nothing
    ReportProperties = Nothing
    ReportTransType = Nothing
    FinancialRpts = Nothing
    Columns = Nothing
    TransSQL = Nothing
    TempTables = Nothing
    FilterFields = Nothing
    FilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' This is identical to the contractual-analysis sub except for the builder method and the report
  ''' name. It uses the same type 3, the same DrillType and the same NGBizModel assignment.
  ''' </summary>
  Public Sub MMRptAnesContractualAnalysis()
    Dim FinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim TransSQL() As MITAREXTransTSType = Nothing
    Dim TempTables() As BelraVo = Nothing
    Dim Columns() As MITAREXReportColumns = Nothing
    Dim FilterFields() As MITAREXRptFilterFields = Nothing
    Dim Report As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim ReportTransType As New MITAREXTransType
    Dim ReportProperties As New MITAREXRptProperties
    Dim FilterSQLType() As Byte = Nothing

    ' The same type 3 as the contractual-analysis sub; the name string is what separates the two
    ' on the server.
    If MMUseReportServer(CShort(3), "Anesthesia Contractual Analysis") Then Exit Sub
    If MMStartReport("Anesthesia Contractual Analysis") Then
      InitPass(FinancialRpts)
      Call FinancialRpts.MMRptAnesContractualAnalysis()
      Call FinancialRpts.TransSQL(TransSQL)
      Call FinancialRpts.TempTables(TempTables)
      Call FinancialRpts.ReportColumns(Columns)
      Call FinancialRpts.ReportFilterFields(FilterFields)
      Call FinancialRpts.ReportFilterSQLType(FilterSQLType)
      ReportTransType = FinancialRpts.TransType

      With ReportProperties
        .ReportPreFilter = True
        .DrillType = CByte(9)
        .ReportName = "Anesthesia Contractual Analysis"
        .ReportOrigName = "Anesthesia Contractual Analysis"
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        ' ReportType 3 matches the server call above.
        .ReportType = CByte(3)
      End With
      InitPass(Report)
      With Report
        ' As in the contractual-analysis sub, the business model goes to the designer before the
        ' other members.
        .NGBizModel = gcBizModel
        .MDIParent = GetParentForm
        .Trans = ReportTransType
        .ReportProperties = ReportProperties
        .SetReportTempTable(TempTables)
        .ReportSQL(TransSQL)
        .ReportFilterSQLType(FilterSQLType)
        .ReportColumns(Columns)
        .ReportFilterFields(FilterFields)
        .SetReportHeader(CShort(1), "Anesthesia Contractual Analysis", CByte(1), Nothing)
        .SetReportHeader(CShort(2), "From ^1 to ^1", CByte(1), Nothing)
        .SetReportFooter(CShort(1), "Confidential", CByte(0))
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    Report = Nothing
    ReportProperties = Nothing
    ReportTransType = Nothing
    FinancialRpts = Nothing
    Columns = Nothing
    TransSQL = Nothing
    TempTables = Nothing
    FilterFields = Nothing
    FilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' sValue picks one of two reports and also supplies the report name and title. "Qualified
  ''' Encounter" gives server and report type 35 and the builder's MMRptQualifiedEncounter; any
  ''' other value gives type 6 and MMRptMonthlySIMAmountTransactions, with that value used as the
  ''' name. The parameter is ByRef but never assigned here.
  ''' </summary>
  Public Sub MMRptMonthlySIMAmountTransactions(ByRef sValue As String)
    Dim FinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim TransSQL() As MITAREXTransTSType = Nothing
    Dim TempTables() As BelraVo = Nothing
    Dim Columns() As MITAREXReportColumns = Nothing
    Dim FilterFields() As MITAREXRptFilterFields = Nothing
    Dim Report As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim ReportTransType As New MITAREXTransType
    Dim ReportProperties As New MITAREXRptProperties
    Dim FilterSQLType() As Byte = Nothing

    ' The same string test is repeated three times: for the server call, the builder method and
    ' ReportType. All three must stay in step, or a run could mix one report's SQL with another's
    ' type.
    If sValue = "Qualified Encounter" Then
      ' For example, sValue "Qualified Encounter" sends 35 here, runs MMRptQualifiedEncounter, and
      ' sets ReportType to 35.
      If MMUseReportServer(CShort(35), sValue) Then Exit Sub
    Else
      If MMUseReportServer(CShort(6), sValue) Then Exit Sub
    End If

    ' The start check uses sValue, so the name shown depends on the caller's string.
    If MMStartReport(sValue) Then
      InitPass(FinancialRpts)
      ' The With block makes the same builder calls as the other subs; only the report-specific
      ' method differs by branch.
      With FinancialRpts
        If sValue = "Qualified Encounter" Then
          Call .MMRptQualifiedEncounter()
        Else
          Call .MMRptMonthlySIMAmountTransactions()
        End If
        Call .TransSQL(TransSQL)
        Call .TempTables(TempTables)
        Call .ReportColumns(Columns)
        Call .ReportFilterFields(FilterFields)
        Call .ReportFilterSQLType(FilterSQLType)
        ' This replaces the trans type created in the declarations, as in the other subs.
        ReportTransType = .TransType
      End With

      ' No DrillType or ReportLevel is set here, so both keep their defaults for either branch.
      With ReportProperties
        .ReportPreFilter = True
        .ReportName = sValue
        .ReportOrigName = sValue
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        ' The test matches the server call, keeping ReportType equal to the number already sent:
        ' 35 or 6.
        If sValue = "Qualified Encounter" Then
          .ReportType = CByte(35)
        Else
          .ReportType = CByte(6)
        End If
      End With
      InitPass(Report)
      With Report
        .MDIParent = GetParentForm
        .Trans = ReportTransType
        .ReportProperties = ReportProperties
        .SetReportTempTable(TempTables)
        .ReportSQL(TransSQL)
        .ReportFilterSQLType(FilterSQLType)
        .ReportColumns(Columns)
        .ReportFilterFields(FilterFields)
        ' The header title is the caller's string, the same value used as ReportName.
        .SetReportHeader(CShort(1), sValue, CByte(1), Nothing)
        .SetReportHeader(CShort(2), "From ^1 to ^1", CByte(1), Nothing)
        .SetReportFooter(CShort(1), "Confidential", CByte(0))
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    Report = Nothing
    ReportProperties = Nothing
    ReportTransType = Nothing
    FinancialRpts = Nothing
    Columns = Nothing
    TransSQL = Nothing
    TempTables = Nothing
    FilterFields = Nothing
    FilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' This uses a fixed name with report type 6, the same type as the non-qualified-encounter branch
  ''' above and the transaction-detail sub below. Only the name and the builder method tell these
  ''' runs apart.
  ''' </summary>
  Public Sub MMRptMonthlySIMTransactionsSource()
    Dim FinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim TransSQL() As MITAREXTransTSType = Nothing
    Dim TempTables() As BelraVo = Nothing
    Dim Columns() As MITAREXReportColumns = Nothing
    Dim FilterFields() As MITAREXRptFilterFields = Nothing
    Dim Report As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim ReportTransType As New MITAREXTransType
    Dim ReportProperties As New MITAREXRptProperties
    Dim FilterSQLType() As Byte = Nothing

    ' Type 6 here must equal the ReportType set below.
    If MMUseReportServer(CShort(6), "Service Item Summary With Transactions Source") Then Exit Sub
    If MMStartReport("Service Item Summary With Transactions Source") Then
      InitPass(FinancialRpts)
      Call FinancialRpts.MMRptMonthlySIMTransactionsSource()
      Call FinancialRpts.TransSQL(TransSQL)
      Call FinancialRpts.TempTables(TempTables)
      Call FinancialRpts.ReportColumns(Columns)
      Call FinancialRpts.ReportFilterFields(FilterFields)
      Call FinancialRpts.ReportFilterSQLType(FilterSQLType)
      ' The builder's trans type replaces the one created in the declarations.
      ReportTransType = FinancialRpts.TransType

      With ReportProperties
        .ReportPreFilter = True
        .ReportName = "Service Item Summary With Transactions Source"
        .ReportOrigName = "Service Item Summary With Transactions Source"
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        ' ReportType 6 repeats the server number above.
        .ReportType = CByte(6)
      End With

      InitPass(Report)
      With Report
        .MDIParent = GetParentForm
        .Trans = ReportTransType
        .ReportProperties = ReportProperties
        .SetReportTempTable(TempTables)
        .ReportSQL(TransSQL)
        .ReportFilterSQLType(FilterSQLType)
        .ReportColumns(Columns)
        .ReportFilterFields(FilterFields)
        ' The header title repeats the report name exactly.
        .SetReportHeader(CShort(1), "Service Item Summary With Transactions Source", CByte(1), Nothing)
        .SetReportHeader(CShort(2), "From ^1 to ^1", CByte(1), Nothing)
        .SetReportFooter(CShort(1), "Confidential", CByte(0))
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    Report = Nothing
    ReportProperties = Nothing
    ReportTransType = Nothing
    FinancialRpts = Nothing
    Columns = Nothing
    TransSQL = Nothing
    TempTables = Nothing
    FilterFields = Nothing
    FilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' This is the same pattern again with type 6. The builder method MMRptMonthlyTransDetail is the
  ''' only source of its SQL and columns.
  ''' </summary>
  Public Sub MMRptMonthlyTransDetail()
    Dim FinancialRpts As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim TransSQL() As MITAREXTransTSType = Nothing
    Dim TempTables() As BelraVo = Nothing
    Dim Columns() As MITAREXReportColumns = Nothing
    Dim FilterFields() As MITAREXRptFilterFields = Nothing
    Dim Report As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim ReportTransType As New MITAREXTransType
    Dim ReportProperties As New MITAREXRptProperties
    Dim FilterSQLType() As Byte = Nothing

    ' Type 6 is shared with the two SIM subs; the name string is what differs on the server.
    If MMUseReportServer(CShort(6), "Transaction Summary With Transaction Code") Then Exit Sub
    If MMStartReport("Transaction Summary With Transaction Code") Then
      InitPass(FinancialRpts)
      Call FinancialRpts.MMRptMonthlyTransDetail()
      Call FinancialRpts.TransSQL(TransSQL)
      Call FinancialRpts.TempTables(TempTables)
      Call FinancialRpts.ReportColumns(Columns)
      Call FinancialRpts.ReportFilterFields(FilterFields)
      Call FinancialRpts.ReportFilterSQLType(FilterSQLType)
      ' The trans type from the builder replaces the declared instance.
      ReportTransType = FinancialRpts.TransType

      With ReportProperties
        .ReportPreFilter = True
        .ReportName = "Transaction Summary With Transaction Code"
        .ReportOrigName = "Transaction Summary With Transaction Code"
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        ' ReportType 6 matches the server call.
        .ReportType = CByte(6)
      End With
      InitPass(Report)
      With Report
        .MDIParent = GetParentForm
        .Trans = ReportTransType
        .ReportProperties = ReportProperties
        .SetReportTempTable(TempTables)
        .ReportSQL(TransSQL)
        .ReportFilterSQLType(FilterSQLType)
        .ReportColumns(Columns)
        .ReportFilterFields(FilterFields)
        .SetReportHeader(CShort(1), "Transaction Summary With Transaction Code", CByte(1), Nothing)
        .SetReportHeader(CShort(2), "From ^1 to ^1", CByte(1), Nothing)
        .SetReportFooter(CShort(1), "Confidential", CByte(0))
        ' Go runs only after the headers and footer are set.
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    ' This cleanup is skipped when the report server handled the run.
    Report = Nothing
    ReportProperties = Nothing
    ReportTransType = Nothing
    FinancialRpts = Nothing
    Columns = Nothing
    TransSQL = Nothing
    TempTables = Nothing
    FilterFields = Nothing
    FilterSQLType = Nothing
  End Sub

#End Region


End Module
