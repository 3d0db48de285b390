' Each public routine in this module launches one named report by the same sequence. First it
' constructs a report manager (financial, general or file-maintenance) and a SydeNia designer from
' the shared gc* globals. It runs the manager's report-specific method, then pulls arrays from the
' manager: temp tables, columns, filter fields, filter SQL types and trans SQL. It also reads the
' manager's TransType. It fills an MITAREXRptProperties object and hands everything to the
' designer, sets headers and a footer, and calls Go. Two start checks, MMUseReportServer and
' MMStartReport, can end a routine before anything is built.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports GalraNo.Shared
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.MainApplication.Common.modCommon

#End Region

Partial Public Module modReportListings

#Region " Module Wide Variables "

#End Region

#Region " MM Reports "

#Region " Trans "

#Region " MMRptTransValidate "
  ''' <summary>
  ''' Runs the Transaction Validation report. Unlike most routines here, no TransSQL array is taken
  ''' from the manager or given to the designer, so this report is defined by temp tables, columns
  ''' and filter fields only.
  ''' </summary>
  Public Sub MMRptTransValidate()

    '------------------------------------------------------------+
    ' Temp Tables + Columns + Filter Field + Report Properties +
    '------------------------------------------------------------+
    Dim oRptMgr As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    ' These arrays start as Nothing and are passed to the manager's accessor calls inside the With
    ' block; whatever they hold afterwards is handed on unchanged to the designer.
    Dim ctlTempTables() As BelraVo = Nothing
    Dim ctlColumns() As MITAREXReportColumns = Nothing
    Dim ctlFilterFields() As MITAREXRptFilterFields = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    ' The new instance is only a starting value; it is overwritten by the manager's TransType once
    ' the report method has run.
    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties
    ' The filter SQL-type bytes travel from the manager to the designer alongside the filter
    ' fields.
    Dim bytFilterFieldsSQLType() As Byte = Nothing

    ' When the report-server check returns True the routine ends before the manager or designer is
    ' used; the 8 passed here matches ReportType 8 set below.
    If MMUseReportServer(8S, "Transaction Validation") Then
      Exit Sub
    End If

    ' A False result ends the routine; on either early exit, SetMousePointer("UNSET") and the
    ' cleanup at the end are not reached.
    If Not MMStartReport("Transaction Validation") Then
      Exit Sub
    End If

    ' Temp Tables + Columns + Filter Field Information
    InitPass(CObj(oRptMgr))

    ' The accessors are called after the report-specific method, so the arrays and TransType they
    ' return belong to this report.
    With oRptMgr

      ' Trans
      .MMRptTransValidate()

      .TempTables(ctlTempTables)  ' Temp Tables
      .ReportColumns(ctlColumns)  ' Report Columns
      .ReportFilterFields(ctlFilterFields)  ' Report Filter Fields

      .ReportFilterSQLType(bytFilterFieldsSQLType)

      ' TransType is read after all accessors and is later assigned to the designer's Trans
      ' property.
      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      ' ReportPreFilter is set True in most routines here; only MMRptClaimsMediaType and
      ' MMRptPreList leave it unset.
      .ReportPreFilter = True
      .ReportName = "Transaction Validation"
      .ReportOrigName = "Transaction Validation"

      ' The same number, 8, is passed to MMUseReportServer above; MMRptDataIntegrity and
      ' MMRptDataMaintenanceAudit use 8 as well.
      .ReportType = CType(8, Byte)

      ' DrillType 85 is also used by MMRptDataIntegrity for every title except the Misc one.
      .DrillType = CType(85, Byte)
    End With

    ' The designer gets its own InitPass before any of its properties are set, as the manager did
    ' before its report method.
    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties
      ' The designer receives the manager's outputs here: temp tables, filter fields with their
      ' SQL types, then columns.
      .SetReportTempTable(ctlTempTables)

      .ReportFilterFields(ctlFilterFields)
      .ReportFilterSQLType(bytFilterFieldsSQLType)

      .ReportColumns(ctlColumns)

      ' Header slot 1 carries the title and footer slot 1 the fixed "Confidential" text; that
      ' footer appears in every routine except MMRptPreList.
      .SetReportHeader(1, "Transaction Validation", 1, Nothing)
      .SetReportFooter(1, "Confidential", 0)

      ' Go is called only after every property, array and header has been set on the designer.
      .Go()
    End With

    ' This line is reached only when both start checks passed; it resets the mouse pointer after
    ' Go returns.
    SetMousePointer("UNSET")

    ' Each local reference is cleared once Go returns.
    oRptDesigner = Nothing
    oRptProperties = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
    ctlTempTables = Nothing
    bytFilterFieldsSQLType = Nothing
    ctlFilterFields = Nothing
  End Sub
#End Region

#Region " MMRptInsuranceDetail "
  ''' <summary>
  ''' Runs the Collections Insurance Detail report. Compared with the validation report it adds a
  ''' TransSQL array, sums subtotals at detail level, and splits the title over two header slots.
  ''' </summary>
  Public Sub MMRptInsuranceDetail()

    '------------------------------------------------------------+
    ' Temp Tables + Columns + Filter Field + Report Properties +
    '------------------------------------------------------------+
    Dim oRptMgr As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    ' Filled by the manager's TransSQL accessor and handed to the designer's ReportSQL.
    Dim ctlTransSQL() As MITAREXTransTSType = Nothing
    Dim ctlTempTables() As BelraVo = Nothing
    Dim ctlColumns() As MITAREXReportColumns = Nothing
    Dim ctlFilterFields() As MITAREXRptFilterFields = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties
    Dim bytFilterFieldsSQLType() As Byte = Nothing

    ' 11 matches the ReportType set below.
    If MMUseReportServer(11S, "Collections Insurance Detail") Then
      Exit Sub
    End If

    If Not MMStartReport("Collections Insurance Detail") Then
      Exit Sub
    End If

    ' Temp Tables + Columns + Filter Field Information
    InitPass(CObj(oRptMgr))

    With oRptMgr
      ' Trans
      .MMRptInsuranceDetail()

      .TransSQL(ctlTransSQL) ' Trans SQL
      .TempTables(ctlTempTables)  ' Temp Tables
      .ReportColumns(ctlColumns)  ' Report Columns
      .ReportFilterFields(ctlFilterFields)  ' Report Filter Fields

      .ReportFilterSQLType(bytFilterFieldsSQLType)

      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      .ReportPreFilter = True
      ' DrillType 9 is used only by this routine.
      .DrillType = CType(9, Byte)
      .ReportName = "Collections Insurance Detail"
      .ReportOrigName = "Collections Insurance Detail"
      ' SubTotalSum together with ReportLevel Detail is specific to this report; the managed-care
      ' and bad-debt reports use SubTotalCount instead.
      .SubTotalSum = True

      .ReportType = CType(11, Byte)
      .ReportLevel = ReportLevelOfDetail.Detail
    End With

    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties
      .SetReportTempTable(ctlTempTables)

      ' The designer's ReportSQL receives exactly what the manager's TransSQL produced.
      .ReportSQL(ctlTransSQL)

      .ReportFilterSQLType(bytFilterFieldsSQLType)

      .ReportColumns(ctlColumns)
      .ReportFilterFields(ctlFilterFields)

      ' The title is split: "Collections" in slot 1 and "Insurance Detail" in slot 2.
      .SetReportHeader(1, "Collections", 1, Nothing)
      .SetReportHeader(2, "Insurance Detail", 1, Nothing)
      .SetReportFooter(1, "Confidential", 0)

      .Go()
    End With

    SetMousePointer("UNSET")

    oRptDesigner = Nothing
    oRptProperties = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
    ctlTransSQL = Nothing
    ctlTempTables = Nothing
    ctlFilterFields = Nothing
    bytFilterFieldsSQLType = Nothing
  End Sub
#End Region

#Region " MMRptDataIntegrity "
  ''' <summary>
  ''' Runs one of several data maintenance reports chosen by sTitle. The title selects the manager
  ''' method and also becomes the report name and first header. It is declared ByRef but is only
  ''' read here. No filter fields are fetched or passed.
  ''' </summary>
  Public Sub MMRptDataIntegrity(ByRef sTitle As String)
    '----------------------------------------------------------+
    '| ALL REPORT DESIGNER VARIABLES NEEDED FOR EVERY REPORT  |
    '+----------------------------------------------------------+
    '------------------------------------------------------------+
    ' Temp Tables + Columns + Filter Field + Report Properties +
    '------------------------------------------------------------+
    Dim oRptMgr As MITAREXGeneralRpts = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim ctlTransSQL() As MITAREXTransTSType = Nothing
    Dim ctlTempTables() As BelraVo = Nothing
    Dim ctlColumns() As MITAREXReportColumns = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties
    ' Holds the ShowMessageBox result, which is compared to MsgBoxResult.No below.
    Dim i As Int16
    Dim bytTagSQLType() As Byte = Nothing

    i = gcMisc.ShowMessageBox("This report is database intensive and will affect all users. This should be run after hours. " & vbCrLf & _
              "Are you sure you wish to continue?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), "GalraNo")

    ' Only a No answer stops here, and any other result
    ' goes on to run the database-heavy report. The prompt comes before the report-server check,
    ' so the user is warned even when that check would end the routine.
    If (i = MsgBoxResult.No) Then
      Exit Sub
    End If

    ' The caller's title is passed as is to both start checks.
    If MMUseReportServer(8S, sTitle) Then
      Exit Sub
    End If

    If Not MMStartReport(sTitle) Then
      Exit Sub
    End If

    ' Temp Tables + Columns + Filter Field Information
    InitPass(CObj(oRptMgr))

    ' Titles are matched exactly. "Data Maintenance Report - History Status" runs the
    ' history-status method. Any title other than the two literals, including a misspelled one,
    ' falls to MMRptDataIntegrityNonHistoryStatus.
    With oRptMgr
      ' Trans
      If (sTitle = "Data Maintenance Report - Misc") Then
        .MMRptDataIntegrity()
      ElseIf (sTitle = "Data Maintenance Report - History Status") Then
        .MMRptDataIntegrityHistoryStatus()
      Else
        .MMRptDataIntegrityNonHistoryStatus()
      End If

      .TransSQL(ctlTransSQL)    ' Trans SQL


      .TempTables(ctlTempTables)  ' Temp Tables
      .ReportColumns(ctlColumns)  ' Report Columns

      ' Only the filter SQL-type bytes are taken here; no filter-field array is requested.
      .ReportFilterSQLType(bytTagSQLType)

      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      .ReportPreFilter = True

      .ReportName = sTitle
      .ReportOrigName = sTitle

      .ReportType = CType(8, Byte)
      ' Example: for "Data Maintenance Report - Misc", DrillType keeps whatever value a new
      ' MITAREXRptProperties holds. Every other title gets 85.
      If (sTitle <> "Data Maintenance Report - Misc") Then
        .DrillType = CType(85, Byte)
      End If

    End With

    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties
      .SetReportTempTable(ctlTempTables)

      .ReportSQL(ctlTransSQL)
      .ReportFilterSQLType(bytTagSQLType)

      .ReportColumns(ctlColumns)

      .SetReportHeader(1, sTitle, 1, Nothing)
      ' Header slots 2 and 3 show the database name and server from gcODBC, so the output states
      ' which database was checked.
      .SetReportHeader(2, "Database:  " & gcODBC.DBName, 2, Nothing)
      .SetReportHeader(3, "Server:  " & gcODBC.DBServer, 2, Nothing)
      .SetReportFooter(1, "Confidential", 0)


      .Go()
    End With

    SetMousePointer("UNSET")

    oRptDesigner = Nothing
    oRptProperties = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
    ctlTransSQL = Nothing
    ctlTempTables = Nothing
    bytTagSQLType = Nothing
  End Sub
#End Region

#Region " MMRptDataMaintenanceAudit "
  ''' <summary>
  ''' Runs the Data Maintenance Audit Log. The two start checks are in reverse order here. The
  ''' server check is given the short title "DM Audit Log" rather than the full report name.
  ''' </summary>
  Public Sub MMRptDataMaintenanceAudit()

    '------------------------------------------------------------+
    ' Temp Tables + Columns + Filter Field + Report Properties +
    '------------------------------------------------------------+
    Dim oRptMgr As MITAREXGeneralRpts = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim ctlTransSQL() As MITAREXTransTSType = Nothing
    Dim ctlTempTables() As BelraVo = Nothing
    Dim ctlColumns() As MITAREXReportColumns = Nothing
    Dim ctlFilterFields() As MITAREXRptFilterFields = Nothing

    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties
    Dim bytTagSQLType() As Byte = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    ' Because MMStartReport runs before MMUseReportServer here, a True from the server check exits
    ' after MMStartReport has already run.
    If Not MMStartReport("Data Maintenance Audit Log") Then
      Exit Sub
    End If

    If MMUseReportServer(8S, "DM Audit Log") Then
      Exit Sub
    End If

    InitPass(CObj(oRptMgr))

    With oRptMgr
      ' Trans
      .MMRptDataMaintenanceAuditLog()

      .TransSQL(ctlTransSQL) ' Trans SQL
      .TempTables(ctlTempTables)  ' Temp Tables
      .ReportColumns(ctlColumns)  ' Report Columns
      .ReportFilterFields(ctlFilterFields)  ' Report Filter Fields

      .ReportFilterSQLType(bytTagSQLType)

      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      .ReportPreFilter = True
      .ReportName = "Data Maintenance Audit Log"
      .ReportOrigName = "Data Maintenance Audit Log"

      .ReportType = CType(8, Byte)
    End With

    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties
      .SetReportTempTable(ctlTempTables)
      .ReportSQL(ctlTransSQL)
      .ReportFilterSQLType(bytTagSQLType)
      .ReportColumns(ctlColumns)
      .ReportFilterFields(ctlFilterFields)
      .SetReportHeader(1, "Data Maintenance Audit Log", 1, Nothing)
      ' Header slot 2 is passed the literal "From ^1 to ^1"; this routine does not replace the ^1
      ' markers.
      .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
      .SetReportFooter(1, "Confidential", 0)
      .Go()
    End With

    SetMousePointer("UNSET")

    oRptDesigner = Nothing
    oRptProperties = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
    ctlFilterFields = Nothing
    ctlTransSQL = Nothing
    ctlTempTables = Nothing
    bytTagSQLType = Nothing
  End Sub
#End Region

#Region " MMRptManagedCare "
  ''' <summary>
  ''' Runs the managed-care performance report. The title lives in a local sTitle used for both
  ''' checks, the name and the header. Subtotals are counted, with custom subtotal and grand-total
  ''' labels.
  ''' </summary>
  Public Sub MMRptManagedCare()

    '------------------------------------------------------------+
    ' Temp Tables + Columns + Filter Field + Report Properties +
    '------------------------------------------------------------+
    Dim oRptMgr As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim ctlTransSQL() As MITAREXTransTSType = Nothing
    Dim ctlTempTables() As BelraVo = Nothing
    Dim ctlColumns() As MITAREXReportColumns = Nothing
    Dim ctlFilterFields() As MITAREXRptFilterFields = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties
    Dim bytFilterFieldsSQLType() As Byte = Nothing
    Dim sTitle As String = "Managed Care Performance By Plan"

    ' 5 matches ReportType 5 set below.
    If MMUseReportServer(5S, sTitle) Then
      Exit Sub
    End If

    If Not MMStartReport(sTitle) Then
      Exit Sub
    End If

    ' Temp Tables + Columns + Filter Field Information
    InitPass(CObj(oRptMgr))

    With oRptMgr
      ' Trans
      .MMRptManagedCare()


      .TransSQL(ctlTransSQL)
      .TempTables(ctlTempTables)  ' Temp Tables
      .ReportColumns(ctlColumns)  ' Report Columns
      .ReportFilterFields(ctlFilterFields)  ' Report Filter Fields

      .ReportFilterSQLType(bytFilterFieldsSQLType)

      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      .ReportPreFilter = True
      .ReportName = sTitle
      .ReportOrigName = sTitle
      ' Subtotals are counted and labelled "Totals ", with the trailing space kept; the grand
      ' total is labelled "TOTALS".
      .SubTotalCount = True
      .SubTotalText = "Totals "
      .ReportTotalText = "TOTALS"
      .ReportType = CType(5, Byte)
    End With

    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties
      .SetReportTempTable(ctlTempTables)

      .ReportSQL(ctlTransSQL)
      .ReportFilterSQLType(bytFilterFieldsSQLType)

      .ReportColumns(ctlColumns)
      .ReportFilterFields(ctlFilterFields)

      .SetReportHeader(1, sTitle, 1, Nothing)
      .SetReportFooter(1, "Confidential", 0)

      .Go()
    End With

    SetMousePointer("UNSET")

    oRptDesigner = Nothing
    oRptProperties = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
    ctlFilterFields = Nothing
    ctlTransSQL = Nothing
    ctlTempTables = Nothing
    bytFilterFieldsSQLType = Nothing
  End Sub
#End Region

#End Region

#Region " File Maintenance "

#Region " MMRptClaimsMediaType "
  ''' <summary>
  ''' Runs the Claims Media Type master-file listing. Only columns and TransType come from the
  ''' manager; no temp tables, SQL or filter fields are passed, and ReportPreFilter is left unset.
  ''' </summary>
  Public Sub MMRptClaimsMediaType()
    ' Unlike the financial and general managers, this one is constructed without gcTransMisc.
    Dim oRptMgr As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
    Dim ctlColumns() As MITAREXReportColumns = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties

    ' 10 matches ReportType 10 set below.
    If MMUseReportServer(10S, "Claims Media Type") Then
      Exit Sub
    End If

    If Not MMStartReport("Claims Media Type") Then
      Exit Sub
    End If

    ' Report Columns + Trans SQL
    InitPass(CObj(oRptMgr))

    With oRptMgr
      ' Trans
      .MMRptClaimsMediaType()

      .ReportColumns(ctlColumns)  ' Report Columns

      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      .ReportName = "Claims Media Type"
      .ReportOrigName = "Claims Media Type"
      .ReportType = CType(10, Byte)
    End With

    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties

      .ReportColumns(ctlColumns)

      ' Header slot 6 is filled from a practice preference read through gcODBC.GetPracticePref and
      ' converted with CStr. It is set before slots 1 and 2 even though its number is higher.
      .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
      .SetReportHeader(1, "Master File", 1, Nothing)
      .SetReportHeader(2, "Claims Media Type", 1, Nothing)
      .SetReportFooter(1, "Confidential", 0)
      .Go()
    End With

    SetMousePointer("UNSET")

    oRptDesigner = Nothing
    oRptProperties = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
  End Sub
#End Region

#End Region

#Region " OH Reports "

#Region " MMRptPreList "
  ''' <summary>
  ''' Runs Encounters Pending Bad Debt for an effective date and agency, both forwarded to the
  ''' manager. An optional settings object, when supplied, overrides the printer and export output.
  ''' </summary>
  Public Sub MMRptPreList(ByRef sEffDate As String, ByRef sAgency As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

    '------------------------------------------------------------+
    ' Temp Tables + Columns + Filter Field + Report Properties +
    '------------------------------------------------------------+
    Dim oRptMgr As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim ctlTransSQL() As MITAREXTransTSType = Nothing
    Dim ctlTempTables() As BelraVo = Nothing
    Dim ctlColumns() As MITAREXReportColumns = Nothing

    '-------------------------------+
    ' Report Designer Instantiation +
    '-------------------------------+
    Dim oRptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

    Dim enmTransType As MITAREXTransType = New MITAREXTransType
    Dim oRptProperties As MITAREXRptProperties = New MITAREXRptProperties
    Dim bytTagSQLType() As Byte = Nothing

    If MMUseReportServer(9S, "Encounters Pending Bad Debt") Then
      Exit Sub
    End If

    If Not MMStartReport("Encounters Pending Bad Debt") Then
      Exit Sub
    End If

    InitPass(CObj(oRptMgr))

    With oRptMgr
      ' Trans
      .MMRptPreList(sEffDate, sAgency)

      .TransSQL(ctlTransSQL) ' Trans SQL
      .TempTables(ctlTempTables)  ' Temp Tables
      .ReportColumns(ctlColumns)  ' Report Columns

      .ReportFilterSQLType(bytTagSQLType)

      enmTransType = .TransType
    End With

    ' Report Properties
    With oRptProperties
      ' Uses DrillType 2, counted subtotals and a header-level report instead of detail.
      .DrillType = CType(2, Byte)
      .ReportName = "Encounters Pending Bad Debt"
      .ReportOrigName = "Encounters Pending Bad Debt"
      .SubTotalCount = True
      .ReportType = CType(9, Byte)
      .ReportLevel = ReportLevelOfDetail.Header

      ' When settings are supplied, each printer and export value is copied into the report
      ' properties. Orientation, tray, size, copies, overwrite code and Excel process code are
      ' narrowed to Int16 with CType.
      If Not oBBPReportSettings Is Nothing Then
        .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
        .SettingPrinterName = oBBPReportSettings.PrinterName
        .SettingPrinterOrientation = CType(oBBPReportSettings.PrinterOrientation, Int16)
        .SettingPrinterTray = CType(oBBPReportSettings.PrinterTray, Int16)
        .SettingPrinterSize = CType(oBBPReportSettings.PrinterSize, Int16)
        .SettingPrinterCopies = CType(oBBPReportSettings.PrinterCopies, Int16)

        .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
        .SettingExportFormat = oBBPReportSettings.ExportFormat
        .SettingExportFileName = oBBPReportSettings.ExportFileName
        .SettingExportOverwriteCode = CType(oBBPReportSettings.ExportOverwriteCode, Int16)

        .SettingExcelExportProcessCode = CType(oBBPReportSettings.ExcelExportProcessCode, Int16)
      End If
    End With

    InitPass(CObj(oRptDesigner))
    With oRptDesigner
      .MDIParent = CObj(GetParentForm)

      .Trans = enmTransType
      .ReportProperties = oRptProperties
      .SetReportTempTable(ctlTempTables)

      ' The same settings object is also given directly to the designer; with none supplied, the
      ' designer's BBPReportSettings is not assigned.
      If Not oBBPReportSettings Is Nothing Then
        .BBPReportSettings = oBBPReportSettings
      End If

      .ReportSQL(ctlTransSQL)
      .ReportFilterSQLType(bytTagSQLType)

      .ReportColumns(ctlColumns)
      ' Only header slot 2 is set and no footer is set, unlike the other routines in this module.
      .SetReportHeader(2, "Encounters Pending Bad Debt", 1, Nothing)
      .Go()
    End With

    SetMousePointer("UNSET")

    ' Only properties, designer, trans type, manager and columns are cleared here; the other local
    ' arrays go out of scope when the routine ends.
    oRptProperties = Nothing
    oRptDesigner = Nothing
    enmTransType = Nothing

    oRptMgr = Nothing
    ctlColumns = Nothing
  End Sub
#End Region

#End Region

#End Region

End Module
