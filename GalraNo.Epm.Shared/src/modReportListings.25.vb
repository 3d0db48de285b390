Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Properties

Partial Public Module modReportListings

	''' <summary>
	''' Opens the Transaction Code master file listing. If the report server takes it, or
	''' MMStartReport refuses, the sub returns without a message. Exit Sub inside Try still runs
	''' Finally.
	''' </summary>
	Public Sub MMRptTransCodes()

		Dim oFileMaintReport As New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim oTransSQL() As MITAREXTransTSType = Nothing
		Dim oTempTable() As BelraVo = Nothing
		Dim oReportColumn() As MITAREXReportColumns = Nothing
		Dim oReportFilterSQLType() As Byte = Nothing
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim oTransType As MITAREXTransType = New MITAREXTransType
		Dim oReportProperties As New MITAREXRptProperties

		Try

			' This is checked before MMStartReport, so a report handed to the server never starts
			' a local one. The 10 is the same number set as ReportType below.
			If MMUseReportServer(CType(10, Short), "Transaction Code") Then Exit Sub

			If Not MMStartReport("Transaction Code") Then Exit Sub

			InitPass(oFileMaintReport)
			With oFileMaintReport
				' Builds the report definition. The SQL, temp table, column and filter type
				' getters are called only after it.
				.MMRptTransCodes()
				.TransSQL(oTransSQL)
				.TempTables(oTempTable)
				.ReportColumns(oReportColumn)
				.ReportFilterSQLType(oReportFilterSQLType)
				oTransType = .TransType
			End With

			With oReportProperties
				.DrillType = 19
				.ReportName = "Transaction Code"
				.ReportOrigName = "Transaction Code"
				.ReportType = 10
			End With

			InitPass(oReportDesigner)
			With oReportDesigner
				.MDIParent = GetParentForm()
				.Trans = oTransType
				.ReportProperties = oReportProperties
				.SetReportTempTable(oTempTable)
				.ReportSQL(oTransSQL)
				.ReportFilterSQLType(oReportFilterSQLType)
				.ReportColumns(oReportColumn)
				' Header slot 6 carries the practice name, and slots 1 and 2 the two title lines.
				.SetReportHeader(6, gcODBC.GetPracticePref(PRACTICENAME, False))
				.SetReportHeader(1, "Master File")
				.SetReportHeader(2, "Transaction Code")
				.SetReportFooter(1, "Confidential", 0)
				.Go()
			End With                                                     'oReportDesigner


			' Reached only when Go returns normally. An exception skips this reset and, with no
			' Catch here, goes to the caller after Finally.
			SetMousePointer("UNSET")

		Finally


			oReportDesigner = Nothing
			oReportProperties = Nothing
			oTransType = Nothing
			'UPGRADE_NOTE: Object oFileMaintReport may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oFileMaintReport = Nothing
			'UPGRADE_NOTE: Object oReportColumn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportColumn = Nothing

			'UPGRADE_NOTE: Object oTransSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTransSQL = Nothing
			'UPGRADE_NOTE: Object oTempTable may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTempTable = Nothing
			'UPGRADE_NOTE: Object oReportFilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterSQLType = Nothing

		End Try

	End Sub

	''' <summary>
	''' Same flow as MMRptTransCodes, for the Zip Code listing with drill type 20.
	''' </summary>
	Public Sub MMRptZip()

		Dim oFileMaintReport As New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim oTransSQL() As MITAREXTransTSType = Nothing
		Dim oTempTable() As BelraVo = Nothing
		Dim oReportColumn() As MITAREXReportColumns = Nothing
		Dim oReportFilterSQLType() As Byte = Nothing
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim oTransType As MITAREXTransType = New MITAREXTransType
		Dim oReportProperties As New MITAREXRptProperties

		Try

			' The 10 is the same number set as ReportType below.
			If MMUseReportServer(CType(10, Short), "Zip Code") Then Exit Sub

			If Not MMStartReport("Zip Code") Then Exit Sub

			InitPass(oFileMaintReport)
			With oFileMaintReport
				.MMRptZip()
				.TransSQL(oTransSQL)
				.TempTables(oTempTable)
				.ReportColumns(oReportColumn)
				.ReportFilterSQLType(oReportFilterSQLType)
				oTransType = .TransType
			End With

			With oReportProperties
				.DrillType = 20
				.ReportName = "Zip Code"
				.ReportOrigName = "Zip Code"
				.ReportType = 10
			End With

			InitPass(oReportDesigner)
			With oReportDesigner
				.MDIParent = GetParentForm()
				.Trans = oTransType
				.ReportProperties = oReportProperties
				.SetReportTempTable(oTempTable)
				.ReportSQL(oTransSQL)
				.ReportFilterSQLType(oReportFilterSQLType)
				.ReportColumns(oReportColumn)
				.SetReportHeader(6, gcODBC.GetPracticePref(PRACTICENAME, False))
				.SetReportHeader(1, "Master File")
				.SetReportHeader(2, "Zip Code")
				.SetReportFooter(1, "Confidential", 0)
				.Go()
			End With

			SetMousePointer("UNSET")

		Finally

			oReportDesigner = Nothing
			oReportProperties = Nothing
			oTransType = Nothing
			oFileMaintReport = Nothing
			'UPGRADE_NOTE: Object oReportColumn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportColumn = Nothing

		End Try

	End Sub


	''' <summary>
	''' Builds the electronic claims send file report. sTitle is both the MMStartReport name and the
	''' header text. When oBBPReportSettings is given, its printer and export settings go to the
	''' properties and the object itself to the designer. There is no report server check here.
	''' Errors use On Error: the message is shown, then cleanup runs at Error_Done.
	''' </summary>
	Public Sub MMRptElectronicSend(ByVal sTitle As String, ByRef sTempTable As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

		On Error GoTo Error_Renamed


		Dim oClaimReport As New GalraNo.Epm.Components.Reports.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim oTransSQL() As MITAREXTransTSType = Nothing
		Dim oTempTable() As BelraVo = Nothing
		Dim oReportColumn() As MITAREXReportColumns = Nothing
		Dim oReportFilterSQLType() As Byte = Nothing
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim oTransType As MITAREXTransType = New MITAREXTransType
		Dim oReportProperties As New MITAREXRptProperties

		If Not MMStartReport(sTitle) Then GoTo Error_Done

		InitPass(oClaimReport)
		With oClaimReport

			' Set before the build call so the build runs against the caller's temp table name.
			.TempTable = sTempTable
			.MMRptElectronicSend()
			.TransSQL(oTransSQL)
			.TempTables(oTempTable)
			.ReportColumns(oReportColumn)
			.ReportFilterSQLType(oReportFilterSQLType)

			oTransType = .TransType

		End With

		With oReportProperties
			.DrillType = 10
			.ReportOrigName = "Electronic Send File"
			.ReportName = "Electronic Send File"
			.SubTotalCount = True
			.SubTotalText = "Totals "
			.ReportTotalText = "TOTALS"
			.ReportType = 32
			' With no settings object, no Setting* value is assigned here.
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
				.SettingExportOverwriteCode = oBBPReportSettings.ExportOverwriteCode
				.SettingExcelExportProcessCode = oBBPReportSettings.ExcelExportProcessCode
			End If

		End With

		InitPass(oReportDesigner)
		With oReportDesigner
			.MDIParent = GetParentForm()
			.Trans = oTransType
			.ReportProperties = oReportProperties
			.SetReportTempTable(oTempTable)
			.ReportSQL(oTransSQL)
			.ReportFilterSQLType(oReportFilterSQLType)
			If Not oBBPReportSettings Is Nothing Then
				.BBPReportSettings = oBBPReportSettings
			End If
			.ReportColumns(oReportColumn)
			' Splits a title of the form "Electronic Send Report for X" into two header lines. The
			' first 22 characters are "Electronic Send Report", and dropping 27 also removes " for
			' ". For example, "Electronic Send Report for Batch 7" (34 characters) gives
			' "Electronic Send Report" and the last 7, "Batch 7". The match ignores case, but the
			' slicing assumes the phrase starts the title.
			If InStr(UCase(sTitle), "ELECTRONIC SEND REPORT FOR") > 0 Then
				.SetReportHeader(1, VB.Left(sTitle, 22))
				.SetReportHeader(2, VB.Right(sTitle, Len(sTitle) - 27))
			Else
				.SetReportHeader(1, sTitle)
			End If
			.SetReportFooter(1, "Confidential", 0)
			.Go()
		End With

		' Skipped on the error path, which jumps from Error_Renamed straight to Error_Done.
		SetMousePointer("UNSET")

' Reached on every path: after a normal run, when MMStartReport refuses, and after an error.
Error_Done:

		oReportDesigner = Nothing
		oReportProperties = Nothing
		oTransType = Nothing
		'UPGRADE_NOTE: Object oClaimReport may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oClaimReport = Nothing
		'UPGRADE_NOTE: Object oReportColumn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oReportColumn = Nothing

		'UPGRADE_NOTE: Object oTransSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oTransSQL = Nothing
		'UPGRADE_NOTE: Object oTempTable may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oTempTable = Nothing
		'UPGRADE_NOTE: Object oReportFilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oReportFilterSQLType = Nothing

		' Called on every path through Error_Done, not only after an error.
		gcMisc.ReRaiseError()

		Exit Sub

' MMErrorMsg shows the error, then control rejoins the cleanup above. The Exit Sub above keeps a
' normal run from falling into this block.
Error_Renamed:

		gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptElectronicSend")
		GoTo Error_Done

	End Sub

	''' <summary>
	''' Builds the batch listing for the given batch number, date and sub-batch, or the enterprise
	''' batch grouping when bEntGrouping is True. sPracID is passed through to the build. There is
	''' no report server check. Exceptions are caught and shown with MMErrorMsg.
	''' </summary>
	Public Sub MMRptBatchPosting(ByRef sBatchNbr As String, ByRef sBatchDate As String, ByRef sSubBatchNbr As String, ByRef bEntGrouping As Boolean, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing, Optional ByVal sPracID As String = Nothing)

		Dim oFinancialReport As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim oTransSQL() As MITAREXTransTSType = Nothing
		Dim oTempTable() As BelraVo = Nothing
		Dim oReportColumn() As MITAREXReportColumns = Nothing
		Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
		Dim oReportFilterSQLType() As Byte = Nothing
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim oTransType As MITAREXTransType = New MITAREXTransType
		Dim oReportProperties As New MITAREXRptProperties

		Try

			' The two modes start under different names. A refused listing tells the user to close
			' the open one, while a refused grouping returns silently.
			If bEntGrouping Then
				If Not MMStartReport("Batch Grouping") Then Exit Sub
			Else
				If Not MMStartReport("Batch Listing") Then
					gcMisc.ShowMessageBox("The Batch Listing report is already opened. Please close it and try again", MsgBoxStyle.Exclamation, "")
					Exit Sub
				End If
			End If


			InitPass(oFinancialReport)
			With oFinancialReport
				.MMRptBatchPosting(sBatchNbr, sBatchDate, sSubBatchNbr, bEntGrouping, sPracID)
				.TransSQL(oTransSQL)
				.TempTables(oTempTable)
				.ReportColumns(oReportColumn)
				.ReportFilterFields(oReportFilterFields)
				.ReportFilterSQLType(oReportFilterSQLType)
				oTransType = .TransType
			End With

			With oReportProperties
				.DrillType = 9
				.ReportMultiPractice = False
				If bEntGrouping Then
					.ReportName = "Enterprise Batch Grouping"
					.ReportOrigName = "Enterprise Batch Grouping"
				Else
					.ReportName = "Batch Listing"
					.ReportOrigName = "Batch Listing"
				End If
				.SubTotalCount = True
				.SubTotalText = "Totals "
				.ReportTotalText = "TOTALS"
				.ReportType = 19
				' ReportParam follows bEntGrouping and is True only for the grouping.
				If bEntGrouping Then
					.ReportParam = True
				Else
					.ReportParam = False
				End If
				' With no settings object, no Setting* value is assigned here.
				If Not oBBPReportSettings Is Nothing Then
					.SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
					.SettingPrinterName = oBBPReportSettings.PrinterName
					.SettingPrinterCopies = oBBPReportSettings.PrinterCopies
					.SettingPrinterOrientation = oBBPReportSettings.PrinterOrientation
					.SettingPrinterSize = oBBPReportSettings.PrinterSize
					.SettingPrinterTray = oBBPReportSettings.PrinterTray
					.SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
					.SettingExportFileName = oBBPReportSettings.ExportFileName
					.SettingExcelExportProcessCode = oBBPReportSettings.ExcelExportProcessCode
					.SettingExportFormat = oBBPReportSettings.ExportFormat
					.SettingExportOverwriteCode = oBBPReportSettings.ExportOverwriteCode
				End If
			End With

			InitPass(oReportDesigner)
			With oReportDesigner
				.MDIParent = GetParentForm()
				.Trans = oTransType
				.ReportProperties = oReportProperties
				.SetReportTempTable(oTempTable)
				.ReportSQL(oTransSQL)
				.ReportFilterSQLType(oReportFilterSQLType)
				.ReportColumns(oReportColumn)
				.ReportFilterFields(oReportFilterFields)
				If bEntGrouping Then
					.SetReportHeader(1, "Enterprise Batch Grouping")
				Else
					.SetReportHeader(1, "Batch Listing")
				End If
				.SetReportFooter(1, "Confidential", 0)
				If Not oBBPReportSettings Is Nothing Then
					.BBPReportSettings = oBBPReportSettings
				End If
				.Go()
			End With

		Catch ex As Exception

			gcMisc.MMErrorMsg(ex, "", "")

		Finally

			' The pointer is reset on every exit, including errors and refused starts, unless
			' mbMousePointer is set.
			If Not mbMousePointer Then

				SetMousePointer("UNSET")

			End If

			mbMousePointer = False

			oReportDesigner = Nothing
			oReportProperties = Nothing
			oTransType = Nothing
			oFinancialReport = Nothing
			'UPGRADE_NOTE: Object oReportColumn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportColumn = Nothing

			'UPGRADE_NOTE: Object oTransSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTransSQL = Nothing
			'UPGRADE_NOTE: Object oTempTable may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTempTable = Nothing
			'UPGRADE_NOTE: Object oReportFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterFields = Nothing
			'UPGRADE_NOTE: Object oReportFilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterSQLType = Nothing

			' Runs on every exit from the Try, including the early Exit Sub paths and after a
			' caught error.
			gcMisc.ReRaiseError()

		End Try

	End Sub

	''' <summary>
	''' Line item/bucket charge balance check, following the same flow as the master file reports
	''' but adding filter fields and a pre-filter. The header text differs from the report name,
	''' which stays "Line Item/Bucket Charge Balance" for the server check, MMStartReport and the
	''' properties.
	''' </summary>
	Public Sub MMRptChargeBalance()

		Dim oFinancialReport As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim oTransSQL() As MITAREXTransTSType = Nothing
		Dim oTempTable() As BelraVo = Nothing
		Dim oReportColumn() As MITAREXReportColumns = Nothing
		Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
		Dim oReportFilterSQLType() As Byte = Nothing
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim oTransType As MITAREXTransType = New MITAREXTransType
		Dim oReportProperties As New MITAREXRptProperties

		Try

			' The 8 is the same number set as ReportType below.
			If MMUseReportServer(CType(8, Short), "Line Item/Bucket Charge Balance") Then Exit Sub

			If Not MMStartReport("Line Item/Bucket Charge Balance") Then Exit Sub

			InitPass(oFinancialReport)
			With oFinancialReport
				.MMRptChargeBalance()
				.TransSQL(oTransSQL)
				.TempTables(oTempTable)
				.ReportColumns(oReportColumn)
				.ReportFilterFields(oReportFilterFields)
				.ReportFilterSQLType(oReportFilterSQLType)
				oTransType = .TransType
			End With

			With oReportProperties
				.ReportPreFilter = True
				.DrillType = 85
				.ReportName = "Line Item/Bucket Charge Balance"
				.ReportOrigName = "Line Item/Bucket Charge Balance"
				.ReportType = 8
			End With

			InitPass(oReportDesigner)
			With oReportDesigner
				.MDIParent = GetParentForm()
				.Trans = oTransType
				.ReportProperties = oReportProperties
				.SetReportTempTable(oTempTable)
				.ReportFilterFields(oReportFilterFields)
				.ReportSQL(oTransSQL)
				.ReportFilterSQLType(oReportFilterSQLType)
				.ReportColumns(oReportColumn)
				.SetReportHeader(1, "(NETWORK) Line Item Out-Of-Balance Report")
				.SetReportFooter(1, "Confidential", 0)
				.Go()
			End With

			' Reached only when Go returns normally. An exception skips this reset and goes to the
			' caller after Finally.
			SetMousePointer("UNSET")

		Finally


			oReportDesigner = Nothing
			oReportProperties = Nothing
			oTransType = Nothing
			oFinancialReport = Nothing
			'UPGRADE_NOTE: Object oReportColumn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportColumn = Nothing
			'UPGRADE_NOTE: Object oTempTable may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTempTable = Nothing
			'UPGRADE_NOTE: Object oReportFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterFields = Nothing
			'UPGRADE_NOTE: Object oReportFilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterSQLType = Nothing
			'UPGRADE_NOTE: Object oTransSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTransSQL = Nothing

		End Try

	End Sub

	''' <summary>
	''' Collections insurance summary, following the same flow with filter fields and a pre-filter.
	''' It is shown at summary level with subtotals summed.
	''' </summary>
	Public Sub MMRptInsuranceSummary()

		Dim oFinancialReport As New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim oTransSQL() As MITAREXTransTSType = Nothing
		Dim oTempTable() As BelraVo = Nothing
		Dim oReportColumn() As MITAREXReportColumns = Nothing
		Dim oReportFilterFields() As MITAREXRptFilterFields = Nothing
		Dim oReportFilterSQLType() As Byte = Nothing
		Dim oReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim oTransType As MITAREXTransType = New MITAREXTransType
		Dim oReportProperties As New MITAREXRptProperties

		Try

			' The 11 is the same number set as ReportType below.
			If MMUseReportServer(CType(11, Short), "Collections Insurance Summary") Then Exit Sub

			If Not MMStartReport("Collections Insurance Summary") Then Exit Sub

			InitPass(oFinancialReport)
			With oFinancialReport
				.MMRptInsuranceSummary()
				.TransSQL(oTransSQL)
				.TempTables(oTempTable)
				.ReportColumns(oReportColumn)
				.ReportFilterFields(oReportFilterFields)
				.ReportFilterSQLType(oReportFilterSQLType)
				oTransType = .TransType
			End With

			With oReportProperties
				.ReportPreFilter = True
				.DrillType = 9
				.ReportName = "Collections Insurance Summary"
				.ReportOrigName = "Collections Insurance Summary"
				.SubTotalSum = True
				.ReportType = 11
				.ReportLevel = ROLDSummary
			End With

			InitPass(oReportDesigner)
			With oReportDesigner
				.MDIParent = GetParentForm()
				.Trans = oTransType
				.ReportProperties = oReportProperties
				.SetReportTempTable(oTempTable)
				.ReportSQL(oTransSQL)
				.ReportFilterSQLType(oReportFilterSQLType)
				.ReportColumns(oReportColumn)
				.ReportFilterFields(oReportFilterFields)
				.SetReportHeader(1, "Collections")
				.SetReportHeader(2, "Insurance Summary")
				.SetReportFooter(1, "Confidential", 0)
				.Go()
			End With


			' Reached only when Go returns normally. An exception skips this reset and goes to the
			' caller after Finally.
			SetMousePointer("UNSET")

		Finally


			oReportDesigner = Nothing
			oReportProperties = Nothing
			oTransType = Nothing
			oFinancialReport = Nothing
			'UPGRADE_NOTE: Object oReportColumn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportColumn = Nothing

			'UPGRADE_NOTE: Object oTransSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTransSQL = Nothing
			'UPGRADE_NOTE: Object oTempTable may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oTempTable = Nothing
			'UPGRADE_NOTE: Object oReportFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterFields = Nothing
			'UPGRADE_NOTE: Object oReportFilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			oReportFilterSQLType = Nothing

		End Try

	End Sub

End Module
