' Runs a set of listing reports, one public Sub per report, each following the same pipeline.
' First MMUseReportServer decides whether the report server takes the request. If it does not,
' MMStartReport opens a local run, and a report-SQL object (MITAREXGeneralRpts, or
' MITAREXSchedRpts for appointments) builds the report. Its arrays and TransType are then
' collected, an MITAREXRptProperties is filled with names, totals text and type codes, and
' everything is handed to a SydeNia object whose Go runs it. The SQL object's report method must
' be called before its accessors are read. MMRptDailyBalance and MMRptMonthlyDeposit only show a
' message.
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Shared.Licensing

Partial Public Module modReportListings

  ''' <summary>
  ''' sDatesUpdated is a Boolean held as text. It is converted with CBool for the titles but passed
  ''' unconverted to the SQL object. oBBPReportSettings is optional. When it is supplied, its
  ''' printer and export choices are copied into the report properties and the object itself is also
  ''' given to the progress object. Of the Subs here, this is the only one with an error handler and
  ''' a shared exit path.
  ''' </summary>
  Public Sub MMRptBudgetStatementRun(sDatesUpdated As String, sTempTable As String, Optional oBBPReportSettings As NGCBBPReportSettings = Nothing)

    ' Any runtime error in the body jumps to ErrorHandler, which logs it and then falls into
    ' ExitHandler, so the release steps run on every path.
    On Error GoTo ErrorHandler

    ' The SQL builder is constructed from the application-wide components. Unlike
    ' MITAREXSchedRpts, the general-report builder is not given gcODBCRS.
    Dim oSql As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

    Dim oTransSQL() As MITAREXTransTSType = Nothing
    Dim oTempTables() As BelraVo = Nothing
    Dim oReportColumns() As MITAREXReportColumns = Nothing
    ' The progress object is constructed with no license object and a trailing Nothing, in the
    ' same way in every Sub of this module.
    Dim oProgressVB As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim oTransType As New MITAREXTransType
    Dim oReportProperties As New MITAREXRptProperties
    Dim sReportFilterSQLType() As Byte = Nothing

    ' When the report server handles the report, none of the local steps run. Control still falls
    ' through to ExitHandler.
    If Not MMUseReportServer(ReportSettingsCollection.GetNGReportSettings.ReportID.MMRPTBUDSTMTRUN, "Budget Statement Run Report") Then
      'Performs All  SQL Stuff Now....
      If CBool(sDatesUpdated) Then
        If Not MMStartReport("Budget Statement Run Report - Dates Updated") Then
          GoTo ExitHandler
        End If
      Else
        If Not MMStartReport("Budget Statement Run Report") Then
          GoTo ExitHandler
        End If
      End If

      ' InitPass is applied to both the SQL builder and the progress object before either is used.
      ' Every report in this module follows that order.
      InitPass(oSql)
      With oSql
        ' The raw string is forwarded here, not the CBool result. The SQL object therefore
        ' receives the caller's text exactly as given.
        .StatementDatesUpdated = sDatesUpdated

        ' Both inputs are assigned before MMRptBudgetStatementRun is called, so they are in place
        ' when the builder runs.
        .TempTableName = sTempTable        ' pass the temptable name over to the report ......

        ' This call has to come before the accessors below. They are read only after it, so
        ' reordering would hand the progress object whatever the builder held beforehand.
        .MMRptBudgetStatementRun()

        .TransSQL(oTransSQL)
        .TempTables(oTempTables)
        .ReportColumns(oReportColumns)
        .ReportFilterSQLType(sReportFilterSQLType)
        oTransType = .TransType
      End With

      With oReportProperties
        ' This report has no pre-filter, and unlike most reports here it collects no filter fields
        ' from the builder.
        .ReportPreFilter = False
        .ReportName = "Budget Statement Run Report"
        .ReportOrigName = "Budget Statement Run Report"
        .SubTotalCount = True
        .SubTotalText = "Totals for "
        ' ReportType and DrillType are numeric codes interpreted by the progress object. They must
        ' match the values the report engine expects for this report.
        .ReportType = 33
        .DrillType = 9
        .ReportLevel = ReportLevelOfDetail.Patient 'ng-2118 Look at Statement and it’s information as level 3

        ' Without caller settings, none of the Setting properties are assigned, so the properties
        ' object keeps its defaults.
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
      InitPass(oProgressVB)
      With oProgressVB
        .MDIParent = GetParentForm()
        .Trans = oTransType
        .ReportProperties = oReportProperties
        .SetReportTempTable(oTempTables)
        .ReportSQL(oTransSQL)
        .ReportFilterSQLType(sReportFilterSQLType)

        ' The full settings object is also passed on, in addition to the individual values copied
        ' into the report properties above.
        If Not oBBPReportSettings Is Nothing Then
          ' populate report settings
          .BBPReportSettings = oBBPReportSettings
        End If

        .ReportColumns(oReportColumns)
        ' Header slot 6 is whether the practice title is shown, read from practice preferences on every run.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.mmReportPracticeTitleDefault, False)), 1, Nothing)

        ' The header title follows the same CBool test as the MMStartReport call. The started run
        ' and the printed heading therefore always carry the same "Dates Updated" suffix.
        If CBool(sDatesUpdated) Then
          .SetReportHeader(1, "Budget Statement Run Report - Dates Updated", 1, Nothing)
        Else
          .SetReportHeader(1, "Budget Statement Run Report", 1, Nothing)
        End If

        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With
      ' The mouse pointer is reset only after a local run; the report-server path leaves it
      ' untouched.
      SetMousePointer("UNSET")
    End If

' ExitHandler is reached in three ways: by normal completion, by a failed MMStartReport, and from
' ErrorHandler.
ExitHandler:
    oProgressVB = Nothing
    oReportProperties = Nothing
    oTransType = Nothing
    oSql = Nothing
    oReportColumns = Nothing
    oTransSQL = Nothing
    oTempTables = Nothing
    sReportFilterSQLType = Nothing

    ' ReRaiseError is called on every exit, successful ones included, not only after ErrorHandler
    ' has run.
    gcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    ' Errors are logged under the module name and the routine label given here, and that label is
    ' what appears in the log.
    gcMisc.MMErrorMsg(Err, "modReportListings", "mmReportBudgetStatementRun")
    GoTo ExitHandler
  End Sub
  ''' <summary>
  ''' Uses the scheduling SQL builder, which takes gcODBCRS as well. This Sub has no error handler,
  ''' so a runtime error propagates to the caller and the release lines at the end are skipped.
  ''' </summary>
  Public Sub MMRptStatAnalysisAppt()
    Dim oSql As New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

    Dim oTransSQL() As MITAREXTransTSType = Nothing
    Dim oTempTables() As BelraVo = Nothing
    Dim oReportColumns() As MITAREXReportColumns = Nothing
    Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim oProgressVB As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim oTransType As New MITAREXTransType
    Dim oReportProperties As New MITAREXRptProperties
    Dim sReportFilterSQLType() As Byte = Nothing

    If Not MMUseReportServer(ReportSettingsCollection.GetNGReportSettings.ReportID.MMRPTSTATANALYSISAPPT, "Statistical Analysis of Appointments:  Cancelled, Kept, No-Shows, Expected and Pending") Then
      ' A failed start returns at once, before anything has been built, and skips the release
      ' block.
      If Not MMStartReport("Statistical Analysis of Appointments:  Cancelled, Kept, No-Shows, Expected and Pending") Then
        Return
      End If
      InitPass(oSql)
      With oSql
        ' The builder's report method runs first, and the accessors that follow read the result
        ' into the local arrays and TransType.
        .MMRptStatAnalysisAppt()
        .TransSQL(oTransSQL)
        .TempTables(oTempTables)
        .ReportColumns(oReportColumns)
        ' Filter fields are collected here and passed to the progress object, because this report
        ' runs with pre-filtering on.
        .ReportFilterFields(oReportFilterFields)
        .ReportFilterSQLType(sReportFilterSQLType)
        oTransType = .TransType
      End With

      With oReportProperties
        .ReportPreFilter = True
        .ReportName = "Statistical Analysis of Appointments:  Cancelled, Kept, No-Shows, Expected and Pending"
        .ReportOrigName = "Statistical Analysis of Appointments:  Cancelled, Kept, No-Shows, Expected and Pending"
        .SubTotalCount = True
        .SubTotalText = "Totals for "
        ' ReportTotalText labels the grand-total line. "TOTALS/AVERAGES" signals that the final
        ' row mixes sums and averages.
        .ReportTotalText = "TOTALS/AVERAGES"
        .ReportType = 4
      End With
      InitPass(oProgressVB)
      With oProgressVB
        .MDIParent = GetParentForm()
        .Trans = oTransType
        .ReportProperties = oReportProperties
        .SetReportTempTable(oTempTables)
        .ReportSQL(oTransSQL)
        .ReportFilterSQLType(sReportFilterSQLType)
        .ReportColumns(oReportColumns)
        .ReportFilterFields(oReportFilterFields)
        .SetReportHeader(1, "Statistical Analysis of Appointments:", 1, Nothing)
        .SetReportHeader(2, "Cancelled, Kept, No-Shows, Expected and Pending", 1, Nothing)
        .SetReportHeader(3, "From ^1 to ^1", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    ' The release block runs after both the report-server path and a completed local run.
    oProgressVB = Nothing
    oReportProperties = Nothing
    oTransType = Nothing
    oSql = Nothing
    oReportColumns = Nothing
    oTransSQL = Nothing
    oTempTables = Nothing
    oReportFilterFields = Nothing
    sReportFilterSQLType = Nothing
  End Sub

  Public Sub MMRptTasks(ByRef sValue As String)
    Dim oSql As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

    Dim oTransSQL() As MITAREXTransTSType = Nothing
    Dim oTempTables() As BelraVo = Nothing
    Dim oReportColumns() As MITAREXReportColumns = Nothing
    Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim oProgressVB As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim oTransType As New MITAREXTransType
    Dim oReportProperties As New MITAREXRptProperties
    Dim sReportFilterSQLType() As Byte = Nothing

    If Not MMUseReportServer(ReportSettingsCollection.GetNGReportSettings.ReportID.MMRPTTASKS, sValue) Then
      If Not MMStartReport(sValue) Then
        Return
      End If
      InitPass(oSql)
      With oSql

        ' Only the exact text "Task Approval" selects the approval query. Any other value, for
        ' example "Tasks", runs MMRptTasks, while the titles still show the caller's text.
        If sValue = "Task Approval" Then
          .MMRptTaskApproval()
        Else
          .MMRptTasks()
        End If
        .TransSQL(oTransSQL)
        .TempTables(oTempTables)
        .ReportColumns(oReportColumns)
        .ReportFilterFields(oReportFilterFields)
        .ReportFilterSQLType(sReportFilterSQLType)
        oTransType = .TransType
      End With

      With oReportProperties
        .ReportPreFilter = True
        .ReportName = sValue
        .ReportOrigName = sValue
        .SubTotalCount = True
        .SubTotalText = "Totals for"
        .ReportTotalText = "TOTALS"
        ' DrillType and ReportType are numeric codes handed to the progress object, and they hold
        ' for both task variants.
        .DrillType = 43
        .ReportType = 15
      End With
      InitPass(oProgressVB)
      With oProgressVB
        .MDIParent = GetParentForm()
        .Trans = oTransType
        .ReportProperties = oReportProperties
        .SetReportTempTable(oTempTables)
        .ReportSQL(oTransSQL)
        .ReportFilterSQLType(sReportFilterSQLType)
        .ReportColumns(oReportColumns)
        .ReportFilterFields(oReportFilterFields)
        .SetReportHeader(1, sValue, 1, Nothing)
        .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    oProgressVB = Nothing
    oReportProperties = Nothing
    oTransType = Nothing
    oSql = Nothing
    oReportColumns = Nothing
    oTransSQL = Nothing
    oTempTables = Nothing
    oReportFilterFields = Nothing
    sReportFilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' The label passed to the report-server check is "Tasks Analysis", while the local start title,
  ''' report name and header all use "Task Analysis".
  ''' </summary>
  Public Sub MMRptTaskAnalysis()
    Dim oSql As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim oTransSQL() As MITAREXTransTSType = Nothing
    Dim oTempTables() As BelraVo = Nothing
    Dim oReportColumns() As MITAREXReportColumns = Nothing
    Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim oProgressVB As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim oTransType As New MITAREXTransType
    Dim oReportProperties As New MITAREXRptProperties
    Dim sReportFilterSQLType() As Byte = Nothing
    If Not MMUseReportServer(ReportSettingsCollection.GetNGReportSettings.ReportID.MMRPTTASKANALYSIS, "Tasks Analysis") Then
      If Not MMStartReport("Task Analysis") Then
        Return
      End If
      InitPass(oSql)
      With oSql
        .MMRptTaskAnalysis()
        .TransSQL(oTransSQL)
        .TempTables(oTempTables)
        .ReportColumns(oReportColumns)
        .ReportFilterFields(oReportFilterFields)
        .ReportFilterSQLType(sReportFilterSQLType)
        oTransType = .TransType
      End With
      ' Only the pre-filter, names and type are set. Subtotal text, total text and drill type keep
      ' the properties object's defaults.
      With oReportProperties
        .ReportPreFilter = True
        .ReportName = "Task Analysis"
        .ReportOrigName = "Task Analysis"
        .ReportType = 15
      End With
      InitPass(oProgressVB)
      With oProgressVB
        .MDIParent = GetParentForm()
        .Trans = oTransType
        .ReportProperties = oReportProperties
        .SetReportTempTable(oTempTables)
        .ReportSQL(oTransSQL)
        .ReportFilterSQLType(sReportFilterSQLType)
        .ReportColumns(oReportColumns)
        ' Filter fields gathered from the builder are passed on because pre-filtering is enabled.
        .ReportFilterFields(oReportFilterFields)
        .SetReportHeader(1, "Task Analysis", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    oProgressVB = Nothing
    oReportProperties = Nothing
    oTransType = Nothing
    oSql = Nothing
    oReportColumns = Nothing
    oTransSQL = Nothing
    oTempTables = Nothing
    oReportFilterFields = Nothing
    sReportFilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' Builds the downtime listing through the general builder. Like the budget report, it adds the
  ''' practice-title preference as header slot 6.
  ''' </summary>
  Public Sub MMRptDowntime()
    Dim oSql As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim oTransSQL() As MITAREXTransTSType = Nothing
    Dim oTempTables() As BelraVo = Nothing
    Dim oReportColumns() As MITAREXReportColumns = Nothing
    Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim oProgressVB As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim oTransType As New MITAREXTransType
    Dim oReportProperties As New MITAREXRptProperties
    Dim sReportFilterSQLType() As Byte = Nothing
    If Not MMUseReportServer(ReportSettingsCollection.GetNGReportSettings.ReportID.MMRPTDOWNTIMES, "Downtime Patient Listing By Provider") Then
      If Not MMStartReport("Downtime Patient Listing By Provider") Then
        Return
      End If
      InitPass(oSql)
      With oSql
        .MMRptDowntime()
        .TransSQL(oTransSQL)
        .TempTables(oTempTables)
        .ReportColumns(oReportColumns)
        .ReportFilterFields(oReportFilterFields)
        .ReportFilterSQLType(sReportFilterSQLType)
        oTransType = .TransType
      End With
      With oReportProperties
        .ReportPreFilter = True
        ' DrillType 3 with ReportType 7 is the pairing used for this listing. The duplicate
        ' listing below uses the same ReportType but sets no DrillType.
        .DrillType = 3
        .ReportName = "Downtime Patient Listing By Provider"
        .ReportOrigName = "Downtime Patient Listing By Provider"
        .ReportType = 7
      End With
      InitPass(oProgressVB)
      With oProgressVB

        .MDIParent = GetParentForm()
        .Trans = oTransType
        .ReportProperties = oReportProperties
        .SetReportTempTable(oTempTables)
        .ReportSQL(oTransSQL)
        .ReportFilterSQLType(sReportFilterSQLType)
        .ReportColumns(oReportColumns)
        .ReportFilterFields(oReportFilterFields)
        ' The practice preference is read on each run, so a change to it affects the next report
        ' without any other step.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.mmReportPracticeTitleDefault, False)), 1, Nothing)
        .SetReportHeader(1, "Downtime Patient Listing By Provider", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    oProgressVB = Nothing
    oReportProperties = Nothing
    oTransType = Nothing
    oSql = Nothing
    oReportColumns = Nothing
    oTransSQL = Nothing
    oTempTables = Nothing
    oReportFilterFields = Nothing
    sReportFilterSQLType = Nothing
  End Sub

  ''' <summary>
  ''' Pre-filtering is turned on here, but no filter-field array is collected from the builder or
  ''' given to the progress object.
  ''' </summary>
  Public Sub MMRptDupHINs()
    Dim oSql As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

    Dim oTransSQL() As MITAREXTransTSType = Nothing
    Dim oTempTables() As BelraVo = Nothing
    Dim oReportColumns() As MITAREXReportColumns = Nothing
    Dim oProgressVB As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim oTransType As New MITAREXTransType
    Dim oReportProperties As New MITAREXRptProperties
    Dim sReportFilterSQLType() As Byte = Nothing
    If Not MMUseReportServer(ReportSettingsCollection.GetNGReportSettings.ReportID.MMRPTDUPHINS, "Potential Duplicate Listing") Then
      If Not MMStartReport("Potential Duplicate Listing") Then
        Return
      End If
      InitPass(oSql)
      With oSql
        ' MMRptDupHins must run before TransSQL and the other accessors, as in every report here.
        .MMRptDupHins()
        .TransSQL(oTransSQL)
        .TempTables(oTempTables)
        .ReportColumns(oReportColumns)
        .ReportFilterSQLType(sReportFilterSQLType)
        oTransType = .TransType
      End With
      With oReportProperties
        .ReportPreFilter = True
        .ReportName = "Potential Duplicate Listing"
        .ReportOrigName = "Potential Duplicate Listing"
        .ReportType = 7
      End With
      InitPass(oProgressVB)
      With oProgressVB

        .MDIParent = GetParentForm()
        .Trans = oTransType
        .ReportProperties = oReportProperties
        .SetReportTempTable(oTempTables)
        .ReportSQL(oTransSQL)
        .ReportFilterSQLType(sReportFilterSQLType)
        .ReportColumns(oReportColumns)
        ' Header slot 6 carries the practice-title preference, as in the downtime and budget
        ' listings.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.mmReportPracticeTitleDefault, False)), 1, Nothing)
        .SetReportHeader(1, "Potential Duplicate Listing", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With
      SetMousePointer("UNSET")
    End If
    oProgressVB = Nothing
    oReportProperties = Nothing
    oTransType = Nothing
    oSql = Nothing
    oReportColumns = Nothing
    oTransSQL = Nothing
    oTempTables = Nothing
    sReportFilterSQLType = Nothing
  End Sub


  ''' <summary>
  ''' No query is built and no report is started; the user only sees an exclamation message box.
  ''' </summary>
  Public Sub MMRptDailyBalance()
    gcMisc.ShowMessageBox("Under Construction....", MsgBoxStyle.Exclamation, "")
  End Sub

  ''' <summary>
  ''' Like MMRptDailyBalance, this only shows the exclamation message and returns without touching
  ''' the report server or the database.
  ''' </summary>
  Public Sub MMRptMonthlyDeposit()
    gcMisc.ShowMessageBox("Under Construction....", MsgBoxStyle.Exclamation, "")
  End Sub

End Module
