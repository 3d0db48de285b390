' Runs file-maintenance listing reports, one public sub per report, and every sub follows the same
' sequence. MMStartReport is called with the report title and acts as a gate. A
' MITAREXFileMaintRpts object then builds the report and supplies its columns and transaction
' type; the three update listings also supply SQL, temp tables and filter SQL types. A
' MITAREXRptProperties object holds the names and drill or report type, and a SydeNia designer
' receives all of these before Go runs it. The shared gc* globals feed both workers, and the
' Cleanup label releases every local on both the normal and the early-exit path.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings

    Public Sub MMRptSpecialtyMstr()

        ' The report object takes five of the shared globals, while the designer below takes
        ' eight, including gcODBCRS and gcTransMisc, plus two Nothing arguments.
        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        ' This fresh instance is overwritten by the report object's TransType once the build has
        ' run. On the early exit through Cleanup it is only released and never used.
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties

        ' When MMStartReport returns False, the sub jumps straight to Cleanup. Nothing is built or
        ' shown in that case, and SetMousePointer("UNSET") is skipped.
        If Not MMStartReport("Specialty Master Listing") Then GoTo Cleanup

        ' InitPass is applied to each worker before any of its members are touched; the designer
        ' gets the same call further down.
        InitPass(oRpts)
        ' The build call comes first and the accessors follow it. The ReportColumns array starts
        ' as Nothing and is handed to the accessor, so it holds whatever the accessor puts in it
        ' when it reaches the designer.
        With oRpts
            .MMRptSpecialtyMstr()
            .ReportColumns(ReportColumns)
            oRptTrans = .TransType
        End With

        ' DrillType is set here, whereas the update listings further down set ReportType instead.
        ' ReportName and ReportOrigName get the same text.
        With oRptProp
            .DrillType = RptDrillTypes.DRILL_SPECIALTY
            .ReportName = "Specialty Master Listing"
            .ReportOrigName = "Specialty Master Listing"
        End With

        ' The designer must have Trans, ReportProperties and the columns assigned before Go,
        ' because Go is the last call in the block.
        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            .ReportColumns(ReportColumns)
            ' Header slot 6 is filled from the practice preference PRACINFO_ADDRESS1, read through
            ' gcODBC with False and given an extra argument of 1. Slots 1 and 2 take fixed text,
            ' so the header indexes are not set in ascending order.
            .SetReportHeader(6, Epm.MainApplication.Common.modCommon.gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PRACINFO_ADDRESS1, False), 1)
            .SetReportHeader(1, "Master File")
            .SetReportHeader(2, "Specialty Master Listing")
            .SetReportFooter(1, "Confidential")
            ' Go runs the configured report; the lines after it only restore the pointer and
            ' release references.
            .Go()
        End With
        ' The pointer is reset only on the normal path, after Go returns.
        SetMousePointer("UNSET")

' Both the normal path and the failed MMStartReport path land here. Each local is set to Nothing
' so that no reference outlives the call.
Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing

    End Sub
    ''' <summary>
    ''' Same sequence as the specialty listing, with a different title, build method and DRILL_DME
    ''' as the drill type.
    ''' </summary>
    Public Sub MMRptDMEMstr()

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties

        ' As in each sub here, the title given to MMStartReport matches ReportName, ReportOrigName
        ' and the header 2 text.
        If Not MMStartReport("DME Master Information") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            .MMRptDMEMstr()
            .ReportColumns(ReportColumns)
            oRptTrans = .TransType
        End With

        With oRptProp
            ' DRILL_DME is shared by all four DME listings; only the build method and the titles
            ' tell them apart.
            .DrillType = RptDrillTypes.DRILL_DME
            .ReportName = "DME Master Information"
            .ReportOrigName = "DME Master Information"
        End With

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            .ReportColumns(ReportColumns)
            .SetReportHeader(6, Epm.MainApplication.Common.modCommon.gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PRACINFO_ADDRESS1, False), 1)
            .SetReportHeader(1, "Master File")
            .SetReportHeader(2, "DME Master Information")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing

    End Sub

    ''' <summary>
    ''' Payer variant of the DME listing. Apart from the build call and the titles, it is identical
    ''' to MMRptDMEMstr.
    ''' </summary>
    Public Sub MMRptDMEMstrPayer()

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties

        If Not MMStartReport("DME Master Payer Information") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            ' This build method's name matches the sub's own name, unlike the practice-payer
            ' listing below.
            .MMRptDMEMstrPayer()
            .ReportColumns(ReportColumns)
            oRptTrans = .TransType
        End With

        With oRptProp
            .DrillType = RptDrillTypes.DRILL_DME
            .ReportName = "DME Master Payer Information"
            .ReportOrigName = "DME Master Payer Information"
        End With

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            .ReportColumns(ReportColumns)
            .SetReportHeader(6, Epm.MainApplication.Common.modCommon.gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PRACINFO_ADDRESS1, False), 1)
            .SetReportHeader(1, "Master File")
            .SetReportHeader(2, "DME Master Payer Information")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing
    End Sub

    ''' <summary>
    ''' Practice variant of the DME listing, built by MMRptDMEMstrPractice and otherwise the same as
    ''' the other DME subs.
    ''' </summary>
    Public Sub MMRptDMEMstrPractice()

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties

        If Not MMStartReport("DME Master Practice Information") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            .MMRptDMEMstrPractice()
            .ReportColumns(ReportColumns)
            oRptTrans = .TransType
        End With

        With oRptProp
            .DrillType = RptDrillTypes.DRILL_DME
            .ReportName = "DME Master Practice Information"
            .ReportOrigName = "DME Master Practice Information"
        End With

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            .ReportColumns(ReportColumns)
            .SetReportHeader(6, Epm.MainApplication.Common.modCommon.gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PRACINFO_ADDRESS1, False), 1)
            .SetReportHeader(1, "Master File")
            .SetReportHeader(2, "DME Master Practice Information")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing
    End Sub

    ''' <summary>
    ''' Practice-payer variant of the DME listing. The build method it calls puts Payer before
    ''' Practice, so a search by this sub's name will not find it.
    ''' </summary>
    Public Sub MMRptDMEMstrPracticePayer()

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties

        If Not MMStartReport("DME Master Practice Payer Information") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            ' The name order here is the reverse of the sub's own name.
            .MMRptDMEMstrPayerPractice()
            .ReportColumns(ReportColumns)
            oRptTrans = .TransType
        End With

        With oRptProp
            .DrillType = RptDrillTypes.DRILL_DME
            .ReportName = "DME Master Practice Payer Information"
            .ReportOrigName = "DME Master Practice Payer Information"
        End With

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            .ReportColumns(ReportColumns)
            .SetReportHeader(6, Epm.MainApplication.Common.modCommon.gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PRACINFO_ADDRESS1, False), 1)
            .SetReportHeader(1, "Master File")
            .SetReportHeader(2, "DME Master Practice Payer Information")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing
    End Sub

    ''' <summary>
    ''' The temp table name is passed ByRef straight into the build call. Unlike the listings above,
    ''' this report also pulls SQL statements, temp tables and a filter SQL type array from the
    ''' report object, and sets no drill type.
    ''' </summary>
    Public Sub MMRptSIMGlobalUpdateList(ByRef sTempTbl As String)

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportSQL() As Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim ReportTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties
        ' All four arrays start as Nothing and are filled only through the accessor calls in the
        ' With block. If MMStartReport fails, they reach Cleanup still Nothing.
        Dim ReportFilterSqlType() As Byte = Nothing

        If Not MMStartReport("Service Item/CPT4 Global Update") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            ' The build must run before TransSQL, TempTables, ReportColumns and
            ' ReportFilterSQLType are read, since each accessor follows it.
            .MMRptSIMGlobalUpdateList(sTempTbl)
            .TransSQL(ReportSQL)
            .TempTables(ReportTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(ReportFilterSqlType)
            oRptTrans = .TransType
        End With

        With oRptProp
            .ReportName = "Service Item/CPT4 Global Update"
            .ReportOrigName = "Service Item/CPT4 Global Update"
            ' SubTotalCount is turned off, and ReportType RPT_SIMDOCASSIGN is set here instead of
            ' a drill type.
            .SubTotalCount = False
            .ReportType = RptTypes.RPT_SIMDOCASSIGN
        End With

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            ' Temp tables, SQL and filter types are passed before the columns, and there is no
            ' address header in slot 6 or title in slot 2; only header 1 and footer 1 are set.
            .SetReportTempTable(ReportTempTables)
            .ReportSQL(ReportSQL)
            .ReportFilterSQLType(ReportFilterSqlType)
            .ReportColumns(ReportColumns)
            .SetReportHeader(1, "Service Item/CPT4 Global Update")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

' This Cleanup also clears the three extra arrays alongside the objects shared with the simpler
' listings.
Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing
        ReportSQL = Nothing
        ReportTempTables = Nothing
        ReportFilterSqlType = Nothing

    End Sub

    ''' <summary>
    ''' Built like the global update listing, but with optional BBP report settings. When they are
    ''' supplied, their print and export choices are copied into the report properties and the
    ''' settings object is also handed to the designer. When the settings are omitted, the
    ''' properties keep their own defaults.
    ''' </summary>
    Public Sub MMRptAdvSIMLibUpdate(ByRef sTempTbl As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportSQL() As Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim ReportTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim ReportFilterSqlType() As Byte = Nothing

        If Not MMStartReport("Advanced SIM Library Update") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            ' Only the temp table name goes to the build call; the BBP settings never reach the
            ' report object.
            .MMRptAdvSIMLibUpdate(sTempTbl)
            .TransSQL(ReportSQL)
            .TempTables(ReportTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(ReportFilterSqlType)
            oRptTrans = .TransType
        End With

        With oRptProp
            .ReportName = "Advanced SIM Library Update"
            .ReportOrigName = "Advanced SIM Library Update"
            .SubTotalCount = False
            ' RPT_ADVSIMDOCASSIGN separates this report from the plain global update listing,
            ' which uses RPT_SIMDOCASSIGN.
            .ReportType = RptTypes.RPT_ADVSIMDOCASSIGN
            ' Each copied field is read only when settings were passed, so a Nothing argument
            ' leaves every Setting* property as it was.
            If oBBPReportSettings IsNot Nothing Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                ' The numeric settings are narrowed with CShort, which raises an OverflowException
                ' outside -32768 to 32767; a copy count of 40000, for example, would throw here.
                ' Text and boolean fields are assigned unchanged.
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

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            .SetReportTempTable(ReportTempTables)
            .ReportSQL(ReportSQL)
            .ReportFilterSQLType(ReportFilterSqlType)
            .ReportColumns(ReportColumns)
            ' The designer gets the same settings object, in addition to the values already copied
            ' into ReportProperties.
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .SetReportHeader(1, "Advanced SIM Library Update")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing
        ReportSQL = Nothing
        ReportTempTables = Nothing
        ReportFilterSqlType = Nothing

    End Sub

    ''' <summary>
    ''' Like the global update listing, but the build also receives the RVU label array ByRef
    ''' together with the temp table name.
    ''' </summary>
    Public Sub MMRptSIMRVUUpdList(ByRef sTempTbl As String, ByRef sRVULabels() As String)

        Dim oRpts As New Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim ReportSQL() As Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim ReportTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim oRptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oRptTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim oRptProp As New Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim ReportFilterSqlType() As Byte = Nothing

        If Not MMStartReport("Service Item RVU Update") Then GoTo Cleanup

        InitPass(oRpts)
        With oRpts
            ' Both arguments go ByRef to the build method, which is the only place the labels are
            ' used in this sub.
            .MMRptSIMRVUUpdList(sTempTbl, sRVULabels)
            .TransSQL(ReportSQL)
            .TempTables(ReportTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(ReportFilterSqlType)
            oRptTrans = .TransType
        End With

        With oRptProp
            .ReportName = "Service Item RVU Update"
            .ReportOrigName = "Service Item RVU Update"
            .SubTotalCount = False
            ' RPT_SIMRVUUPDATE marks this report type, and SubTotalCount is again turned off.
            .ReportType = RptTypes.RPT_SIMRVUUPDATE
        End With

        InitPass(oRptDesigner)
        With oRptDesigner
            .MDIParent = GetParentForm()
            .Trans = oRptTrans
            .ReportProperties = oRptProp
            ' The order matches the other update listings: temp tables, SQL and filter types
            ' first, then columns and a single header.
            .SetReportTempTable(ReportTempTables)
            .ReportSQL(ReportSQL)
            .ReportFilterSQLType(ReportFilterSqlType)
            .ReportColumns(ReportColumns)
            .SetReportHeader(1, "Service Item RVU Update")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With
        SetMousePointer("UNSET")

' Cleanup releases the same seven locals as the other update listings; the caller's ByRef
' arguments are left untouched.
Cleanup:
        oRptDesigner = Nothing
        oRptProp = Nothing
        oRptTrans = Nothing
        oRpts = Nothing
        ReportColumns = Nothing
        ReportSQL = Nothing
        ReportTempTables = Nothing
        ReportFilterSqlType = Nothing

    End Sub

End Module
