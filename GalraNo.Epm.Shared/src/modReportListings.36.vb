' Each public routine builds and shows one report by the same steps. MMStartReport must succeed
' first, and most routines may also hand the report to a report server through MMUseReportServer.
' A report-builder object (MITAREXFinancialRpts, or MITAREXFileMaintRpts for the credentialing
' listing) then produces SQL, temp tables, columns, filter fields and filter SQL types for the
' report. A MITAREXRptProperties object is filled with names, totals text and level. Everything is
' then passed to a SydeNia designer with headers and a footer, and Go is called. Every routine
' ends at a PROC_EXIT label that drops its references, and GetParentForm chooses the designer's
' parent window based on silent mode.
Imports System.Windows.Forms


Imports GalraNo.Epm.Components.Bbp
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.MainApplication.Common.CodeConversions

Partial Public Module modReportListings

	''' <summary>
	''' Builds the "Budget Process Status" report for the given process date, session and optional
	''' selected types. When oBBPReportSettings is supplied, its printer and export choices are
	''' copied into the report properties and also given to the designer. This is the only routine
	''' here with an error trap, and it never checks the report server.
	''' </summary>
	Public Sub NGRptBudgetLetterProcess(ByRef msProcessDate As String, ByRef msSessionID As String, Optional ByRef sSelectedTypes As String = "", Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

		Dim laReportFilterSQLType() As Byte = Nothing 'This array tells whats items in the array are SQL (if any).
		Dim laRptFinancialSQL() As MITAREXTransTSType = Nothing
		Dim laRptColumns() As MITAREXReportColumns = Nothing
		Dim laRptFileSQL() As MITAREXTransTSType = Nothing
		Dim laRptTempTables() As BelraVo = Nothing

		Dim lrReportTrans As New MITAREXTransType
		Dim oRptProp As New MITAREXRptProperties
		' The typed Nothing in CType gives the license argument a definite type, so the call binds
		' to a constructor that takes that license class rather than leaving the null untyped.
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

		Dim orptFinance As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

		' From here, any runtime error jumps to PROC_ERR, which reports it and then falls into the
		' same cleanup as a normal run.
		On Error GoTo PROC_ERR

		' If MMStartReport refuses, nothing is built and control goes straight to cleanup.
		If Not MMStartReport("Budget Process Status") Then
			GoTo PROC_EXIT
		End If

		InitPass(orptFinance)

		With orptFinance
			' The builder must generate the report before the calls below read its results back
			' into the local arrays and transaction, so this call has to stay first.
			.MMRptBudgetProcess(msProcessDate, msSessionID, sSelectedTypes)
			.TransSQL(laRptFinancialSQL)
			.TempTables(laRptTempTables)
			.ReportColumns(laRptColumns)
			.ReportFilterSQLType(laReportFilterSQLType)
			' The builder's TransType replaces the instance created at declaration, so the
			' designer receives the builder's transaction, not an empty one.
			lrReportTrans = .TransType
		End With

		With oRptProp
			.ColorColumn = 15
			.ColorScheme = 1
			.ReportName = "Budget Process Status"
			.ReportOrigName = "Budget Process Status"
			.ReportType = 3
			' Level 2 here, while the budget listing routines below use level 3.
			.ReportLevel = CType(2, ReportLevelOfDetail)
			' Without settings, the printer and export properties keep their defaults. The numeric
			' printer values are narrowed with CShort, which raises an overflow error for values
			' outside the Short range, and that error goes to PROC_ERR.
			If oBBPReportSettings IsNot Nothing Then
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

		InitPass(oReportDesigner)
		With oReportDesigner
			' Only this routine sets AutoFlow and ButtonType on the designer; the others leave
			' them as constructed.
			.AutoFlow = False
			.ButtonType = Nothing
			.MDIParent = GetParentForm()
			.Trans = lrReportTrans
			.ReportProperties = oRptProp
			.SetReportTempTable(laRptTempTables)
			If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
			.ReportSQL(laRptFinancialSQL)
			.ReportFilterSQLType(laReportFilterSQLType)
			.ReportColumns(laRptColumns)

			' Header slot 6 receives the text "False" from CStr(False), whereas the credentialing
			' listing fills the same slot with a practice preference.
			.SetReportHeader(6, CStr(False), 3, Nothing)
			.SetReportHeader(1, "Budget Process Status", 1, Nothing)
			.SetReportFooter(1, "Confidential", 0)

			' Go is called only after the transaction, properties, temp tables, SQL, filter types
			' and columns are all set.
			.Go()
		End With
		' The mouse pointer is reset only on the successful path; early exits and errors skip this
		' line.
		SetMousePointer("UNSET")

' Reached both after a normal run and from PROC_ERR, so ReRaiseError runs in both cases.
PROC_EXIT:
		oReportDesigner = Nothing
		oRptProp = Nothing
		lrReportTrans = Nothing
		orptFinance = Nothing
		laRptColumns = Nothing
		laRptFinancialSQL = Nothing
		laRptTempTables = Nothing
		laReportFilterSQLType = Nothing
		gcMisc.ReRaiseError()
		Exit Sub

' The procedure name passed to the error message is the text given here, not taken from the
' routine itself.
PROC_ERR:
		gcMisc.MMErrorMsg(Err(), "modReportListings", "NGRptBudgetProcess")
		GoTo PROC_EXIT
	End Sub


	''' <summary>
	''' Picks the report name from the status code, for example "DL" gives "Delinquent Budget
	''' Letters". Any other code leaves the name as vbNullString, which is then passed unchanged to
	''' MMStartReport and MMUseReportServer. There is no error trap, so runtime errors pass to the
	''' caller.
	''' </summary>
	Public Sub MMRptBudgetLetters(ByRef sBudgetStatus As String)

		Dim laReportFilterSQLType() As Byte 'This array tells whats items in the array are SQL (if any).
		Dim laRptFinancialSQL() As MITAREXTransTSType
		Dim laRptColumns() As MITAREXReportColumns
		Dim laRptFilterFields() As MITAREXRptFilterFields
		Dim laRptFileSQL() As MITAREXTransTSType
		Dim laRptTempTables() As BelraVo

		Dim lsReportName As String = Nothing
		Dim orptFinance As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lrReportTrans As New MITAREXTransType

		Dim oRptProp As New MITAREXRptProperties


		lsReportName = vbNullString
		Select Case sBudgetStatus
			Case "U"
				lsReportName = "Underpayment Budget Letters"
			Case "M"
				lsReportName = "Missed Payment Budget Letters"
			Case "DL"
				lsReportName = "Delinquent Budget Letters"
			Case "DF"
				lsReportName = "Pre-List Budget Letters"
		End Select

		If Not MMStartReport(lsReportName) Then
			GoTo PROC_EXIT
		End If

		' Unlike MMRptBudgetReestablish, the server check comes after MMStartReport here. Exit Sub
		' also skips PROC_EXIT, so the locals just go out of scope.
		If MMUseReportServer(3, lsReportName) Then Exit Sub

		InitPass(orptFinance)
		With orptFinance
			' The builder receives the same raw status code that chose the report name above.
			.MMRptBudgetLetters(sBudgetStatus)

			.TransSQL(laRptFinancialSQL)
			.TempTables(laRptTempTables)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)
			.ReportFilterSQLType(laReportFilterSQLType)
			lrReportTrans = .TransType
		End With

		With oRptProp
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = lsReportName
			.ReportOrigName = lsReportName
			' SubTotalSum is turned on for letters, reestablish and prelist, but MMRptBudgetPlans
			' leaves it unset.
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = CType(3, ReportLevelOfDetail)
		End With

		InitPass(oReportDesigner)
		With oReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lrReportTrans
			.ReportProperties = oRptProp
			.SetReportTempTable(laRptTempTables)
			.ReportSQL(laRptFinancialSQL)
			.ReportFilterSQLType(laReportFilterSQLType)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)

			.SetReportHeader(1, "Budget Letters", 1, Nothing)
			.SetReportHeader(2, lsReportName, 1, Nothing)
			.SetReportHeader(3, "As of ^1", 1, Nothing)
			.SetReportFooter(1, "Confidential", 0)

			.Go()
		End With
		SetMousePointer("UNSET")

' Reached after a normal run or a refused MMStartReport; only references are released here, with
' no error re-raise.
PROC_EXIT:
		orptFinance = Nothing
		oReportDesigner = Nothing
		oRptProp = Nothing
		lrReportTrans = Nothing
		laRptColumns = Nothing
		laReportFilterSQLType = Nothing
		laRptFinancialSQL = Nothing
		laRptTempTables = Nothing
		laRptFilterFields = Nothing
	End Sub

	''' <summary>
	''' Same pipeline as the letters report, but with the fixed name "General Budget Plans" and no
	''' subtotal sum.
	''' </summary>
	Public Sub MMRptBudgetPlans()

		Dim lsReportName As String

		Dim laReportFilterSQLType() As Byte 'This array tells whats items in the array are SQL (if any).

		Dim laRptFilterFields() As MITAREXRptFilterFields
		Dim laRptFinancialSQL() As MITAREXTransTSType
		Dim laRptColumns() As MITAREXReportColumns
		Dim laRptFileSQL() As MITAREXTransTSType
		Dim laRptTempTables() As BelraVo

		Dim lrReportTrans As New MITAREXTransType
		Dim oRptProp As New MITAREXRptProperties
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

		Dim orptFinance As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)


		lsReportName = "General Budget Plans"
		If Not MMStartReport(lsReportName) Then
			GoTo PROC_EXIT
		End If

		' The name is repeated as a literal here and in the properties and header, so renaming the
		' report means changing every copy along with lsReportName.
		If MMUseReportServer(3, "General Budget Plans") Then Exit Sub

		InitPass(orptFinance)
		With orptFinance
			.MMRptBudgetPlans()

			.TransSQL(laRptFinancialSQL)
			.TempTables(laRptTempTables)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)
			.ReportFilterSQLType(laReportFilterSQLType)
			lrReportTrans = .TransType
		End With

		With oRptProp

			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "General Budget Plans"
			.ReportOrigName = "General Budget Plans"
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = CType(3, ReportLevelOfDetail)
		End With

		InitPass(oReportDesigner)
		With oReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lrReportTrans
			.ReportProperties = oRptProp
			.SetReportTempTable(laRptTempTables)
			.ReportSQL(laRptFinancialSQL)
			.ReportFilterSQLType(laReportFilterSQLType)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)

			.SetReportHeader(1, "Budget Plans", 1, Nothing)
			.SetReportHeader(2, "General Budget Plans", 1, Nothing)
			.SetReportHeader(3, "As of ^1", 1, Nothing)
			.SetReportFooter(1, "Confidential", 0)

			.Go()
		End With
		SetMousePointer("UNSET")

PROC_EXIT:
		oReportDesigner = Nothing
		oRptProp = Nothing
		lrReportTrans = Nothing
		orptFinance = Nothing
		laRptColumns = Nothing
		laRptFinancialSQL = Nothing
		laRptTempTables = Nothing
		laReportFilterSQLType = Nothing
		laRptFilterFields = Nothing
	End Sub

	''' <summary>
	''' This routine asks MMUseReportServer before MMStartReport, so a server hand-off returns
	''' without MMStartReport ever being called.
	''' </summary>
	Public Sub MMRptBudgetReestablish()

		Dim laReportFilterSQLType() As Byte 'This array tells whats items in the array are SQL (if any).

		Dim laRptFilterFields() As MITAREXRptFilterFields
		Dim laRptFinancialSQL() As MITAREXTransTSType
		Dim laRptColumns() As MITAREXReportColumns
		Dim laRptFileSQL() As MITAREXTransTSType
		Dim laRptTempTables() As BelraVo

		Dim lrReportTrans As New MITAREXTransType
		Dim oRptProp As New MITAREXRptProperties
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

		Dim orptFinance As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)


		If MMUseReportServer(3, "Budget Reestablish") Then Exit Sub

		If Not MMStartReport("Budget Reestablish") Then
			GoTo PROC_EXIT
		End If

		InitPass(orptFinance)
		With orptFinance
			.MMRptBudgetReestablish()

			.TransSQL(laRptFinancialSQL)
			.TempTables(laRptTempTables)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)
			.ReportFilterSQLType(laReportFilterSQLType)
			lrReportTrans = .TransType
		End With

		With oRptProp
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Budget Reestablish"
			.ReportOrigName = "Budget Reestablish"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = CType(3, ReportLevelOfDetail)
		End With

		InitPass(oReportDesigner)
		With oReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lrReportTrans
			.ReportProperties = oRptProp
			.SetReportTempTable(laRptTempTables)
			.ReportSQL(laRptFinancialSQL)
			.ReportFilterSQLType(laReportFilterSQLType)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)

			.SetReportHeader(1, "Budget Plans", 1, Nothing)
			.SetReportHeader(2, "Call Our Office to Re-establish your Budget Plan", 1, Nothing)
			.SetReportHeader(3, "As of ^1", 1, Nothing)
			.SetReportFooter(1, "Confidential", 0)

			.Go()
		End With
		SetMousePointer("UNSET")

PROC_EXIT:

		oReportDesigner = Nothing
		oRptProp = Nothing
		lrReportTrans = Nothing
		orptFinance = Nothing
		laRptColumns = Nothing
		laRptFinancialSQL = Nothing
		laRptTempTables = Nothing
		laReportFilterSQLType = Nothing
		laRptFilterFields = Nothing

	End Sub

	''' <summary>
	''' Ordered like MMRptBudgetPlans (start check, then server check), but the builder produces
	''' prelist data and subtotals are summed.
	''' </summary>
	Public Sub MMRptBudgetPrelist()

		Dim laReportFilterSQLType() As Byte 'This array tells whats items in the array are SQL (if any).

		Dim laRptFilterFields() As MITAREXRptFilterFields
		Dim laRptFinancialSQL() As MITAREXTransTSType
		Dim laRptColumns() As MITAREXReportColumns
		Dim laRptFileSQL() As MITAREXTransTSType
		Dim laRptTempTables() As BelraVo

		Dim lrReportTrans As New MITAREXTransType
		Dim oRptProp As New MITAREXRptProperties
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

		Dim orptFinance As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)


		If Not MMStartReport("Budget Prelist") Then
			GoTo PROC_EXIT
		End If

		If MMUseReportServer(3, "Budget Prelist") Then Exit Sub

		InitPass(orptFinance)
		With orptFinance
			.MMRptBudgetPrelist()

			.TransSQL(laRptFinancialSQL)
			.TempTables(laRptTempTables)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)
			.ReportFilterSQLType(laReportFilterSQLType)
			lrReportTrans = .TransType
		End With

		With oRptProp
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Budget Prelist"
			.ReportOrigName = "Budget Prelist"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = CType(3, ReportLevelOfDetail)
		End With

		InitPass(oReportDesigner)
		With oReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lrReportTrans
			.ReportProperties = oRptProp
			.SetReportTempTable(laRptTempTables)
			.ReportSQL(laRptFinancialSQL)
			.ReportFilterSQLType(laReportFilterSQLType)
			.ReportColumns(laRptColumns)
			.ReportFilterFields(laRptFilterFields)

			.SetReportHeader(1, "Budget Plans", 1, Nothing)
			.SetReportHeader(2, "Budget Pre-List Report", 1, Nothing)
			.SetReportHeader(3, "As of ^1", 1, Nothing)
			.SetReportFooter(1, "Confidential", 0)

			.Go()
		End With
		SetMousePointer("UNSET")

PROC_EXIT:

		oReportDesigner = Nothing
		oRptProp = Nothing
		lrReportTrans = Nothing
		orptFinance = Nothing
		laRptColumns = Nothing
		laRptFinancialSQL = Nothing
		laRptTempTables = Nothing
		laReportFilterSQLType = Nothing
		laRptFilterFields = Nothing

	End Sub

	''' <summary>
	''' Returns the first form in the application's open-forms collection, which becomes the
	''' designer's MDIParent. In silent mode it returns Nothing so no window is involved; if no form
	''' is open, indexing item 0 raises an error.
	''' </summary>
	Private Function GetParentForm() As System.Windows.Forms.Form
		If Not gcMisc.SilentMode Then
			Return System.Windows.Forms.Application.OpenForms(0)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Uses the file-maintenance builder, which is constructed without gcTransMisc, and report type
	''' 10. It supplies no filter fields, totals text or report level, and checks the report server
	''' before MMStartReport.
	''' </summary>
	Public Sub MMRptProviderCredentList()

		Dim laReportFilterSQLType() As Byte 'This array tells whats items in the array are SQL (if any).

		Dim laRptColumns() As MITAREXReportColumns
		Dim laRptFileSQL() As MITAREXTransTSType
		Dim laRptTempTables() As BelraVo
		Dim lrReportTrans As New MITAREXTransType
		Dim oRptProp As New MITAREXRptProperties
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

		Dim orptFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

		If MMUseReportServer(10, "Provider Credentialing Listing") Then Exit Sub

		If Not MMStartReport("Provider Credentialing Listing") Then
			GoTo PROC_EXIT
		End If

		InitPass(orptFileMaint)
		With orptFileMaint
			.MMRptProviderCredentList()

			' This builder's SQL goes into laRptFileSQL, which in this routine is the array
			' actually given to the designer's ReportSQL.
			.TransSQL(laRptFileSQL)
			.TempTables(laRptTempTables)
			.ReportColumns(laRptColumns)
			.ReportFilterSQLType(laReportFilterSQLType)
			lrReportTrans = .TransType
		End With

		With oRptProp
			.DrillType = 16
			.ReportName = "Provider Credentialing Listing"
			.ReportOrigName = "Provider Credentialing Listing"
			.ReportType = 10
		End With

		InitPass(oReportDesigner)
		With oReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lrReportTrans
			.ReportProperties = oRptProp
			.SetReportTempTable(laRptTempTables)
			.ReportSQL(laRptFileSQL)
			.ReportFilterSQLType(laReportFilterSQLType)
			.ReportColumns(laRptColumns)

			' Header slot 6 gets the stored practice preference converted to a string; the False
			' argument is passed through unchanged to GetPracticePref.
			.SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
			.SetReportHeader(1, "Master File", 1, Nothing)
			.SetReportHeader(2, "Provider Credentialing Listing", 1, Nothing)
			.SetReportFooter(1, "Confidential", 0)

			.Go()
		End With
		SetMousePointer("UNSET")

' Cleanup also runs after a refused MMStartReport, but not after the report-server exit above.
PROC_EXIT:
		oReportDesigner = Nothing
		oRptProp = Nothing
		lrReportTrans = Nothing
		orptFileMaint = Nothing
		laRptColumns = Nothing
		laRptFileSQL = Nothing
		laRptTempTables = Nothing
		laReportFilterSQLType = Nothing

	End Sub


End Module
