' Builds and shows a set of master-file listings plus a statement exception report. Each sub
' creates a report-definition object (MITAREXFileMaintRpts, or MITAREXGeneralRpts for the
' exception report) and a SydeNia object from the shared gc globals. Most subs first call
' MMUseReportServer, and all of them call MMStartReport, either of which can end the run early.
' The definition object's listing method then sets up the report, and its columns, its TransType
' and sometimes its temp tables, filters, filter SQL types or transaction SQL are read back. Those
' are handed to SydeNia along with a MITAREXRptProperties and the headers and footer, and Go is
' called last. InitPass is called on each object before its first report call, and the mouse
' pointer is reset only on the normal path.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.MainApplication.Common.modCommon
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.Odbc

Partial Public Module modReportListings

#Region "File Maintenance Reports"

    ''' <summary>
    ''' Shows the Task Type Master listing and takes no input. If MMUseReportServer returns True or
    ''' MMStartReport returns False, the sub returns before InitPass, so neither object built above
    ''' is used on those paths.
    ''' </summary>
    Public Sub MMRptTaskTypeMst()
        Dim sCaption As String
        Dim oFMRptClass As MITAREXFileMaintRpts
        Dim oRptColumns() As MITAREXReportColumns
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties

        ' The file-maintenance definition class is built from five shared globals; unlike
        ' MITAREXGeneralRpts it is not given gcTransMisc.
        oFMRptClass = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ' Starts as Nothing and is passed to ReportColumns on the definition object; that same
        ' variable is later passed to objReport.ReportColumns.
        oRptColumns = Nothing
        ' CType gives the first Nothing a type so it binds to the licensing parameter of the
        ' constructor; the last argument is also Nothing.
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' The 10 passed here is the same value later set as oProp.ReportType. A True return ends
        ' the sub before any report work, and the caption used for the later checks is not set
        ' yet.
        If MMUseReportServer(10, "Task Type Master") = True Then Exit Sub
        sCaption = "Task Type Master"
        ' MMStartReport comes after the report-server check and can still cancel the run by
        ' returning False.
        If MMStartReport(sCaption) = False Then Exit Sub

        'Initialize the report form
        InitPass(oFMRptClass)
        ' The listing method runs after InitPass and before the columns and TransType are read
        ' back, which is the order every sub in this module keeps.
        oFMRptClass.MMRptTaskTypeMst()
        oFMRptClass.ReportColumns(oRptColumns)

        'Assign reference/properties to the report designer
        objTrans = oFMRptClass.TransType

        With oProp
            ' Each sub in this module sets its own DrillType value: 42, 2, 21, 22, 27, 44 and 45.
            ' ReportName and ReportOrigName are set to the same caption string.
            .DrillType = 42
            .ReportName = "Task Type Master"
            .ReportOrigName = "Task Type Master"
            .ReportType = 10
        End With

        'Initialize the report form
        InitPass(objReport)

        ' Properties, transaction and columns go on objReport before the headers and footer, and
        ' Go comes last so it starts with all of them in place. Header slot 6 takes the practice
        ' name from the preferences, slot 1 takes the group title and slot 2 takes the report
        ' title.
        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans
            .ReportProperties = oProp
            .ReportColumns(oRptColumns)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Task Type Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        ' Reached only on the normal path, after Go returns; the early Exit Sub returns above skip
        ' both this and the clearing below.
        SetMousePointer("UNSET")

        'Exit Point
        objReport = Nothing
        ' Clears the local references before the sub ends.
        oProp = Nothing
        objTrans = Nothing
        oFMRptClass = Nothing
        oRptColumns = Nothing

    End Sub
    ''' <summary>
    ''' This function displays the Statement Exceptions Report.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MMRptException(ByRef sTempTableName As String, _
        Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)


        ' Here sSortByDesc is a local used only as the caption for MMStartReport, and it is not
        ' passed to the report class. sTempTableName is only read in this sub. oBBPReportSettings
        ' defaults to Nothing, and in that case no printer or export setting is touched.
        Dim sSortByDesc As String
        Dim oRptClass As MITAREXGeneralRpts
        Dim oRptColumns() As MITAREXReportColumns
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties

        ' Unlike MITAREXFileMaintRpts, the general report class also takes gcTransMisc.
        oRptClass = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, _
                                          gcSecurity, gcTransMisc)

        oRptColumns = Nothing
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        sSortByDesc = "Statement Exception Report"
        ' No MMUseReportServer check is made, so MMStartReport is the only way this report stops
        ' early. oProp also never gets a ReportType.
        If MMStartReport(sSortByDesc) = False Then Exit Sub

        InitPass(oRptClass)
        ' The table name is assigned before MMRptException is called, so it is already in place
        ' when that call runs.
        oRptClass.TempTableName = sTempTableName
        oRptClass.MMRptException()
        oRptClass.ReportColumns(oRptColumns)

        'Assign reference/properties to the report designer
        objTrans = oRptClass.TransType

        With oProp
            ' This is the only sub that sets DrillColumn, here to 1, next to drill type 2.
            .DrillType = 2
            .ReportName = "Statement Exception Report"
            .ReportOrigName = "Statement Exception Report"
            .DrillColumn = 1
            ' The eleven printer and export settings are copied one for one only when a settings
            ' object was passed. When it is Nothing, oProp keeps whatever MITAREXRptProperties
            ' starts with.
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

        'Initialize the report form
        InitPass(objReport)

        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans

            .ReportProperties = oProp
            .ReportColumns(oRptColumns)
            ' The same settings object is also assigned directly to objReport, so it reaches the
            ' report both through oProp and through BBPReportSettings. When it is Nothing, this
            ' property is left unassigned.
            If oBBPReportSettings IsNot Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Statement Exception Report", 1, Nothing)
            ' Header slot 2 holds a subtitle that differs from the report name, while the
            ' master-file listings repeat the report name there.
            .SetReportHeader(2, "Charges Without Renderings", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")


        'Exit Point
        objReport = Nothing
        oProp = Nothing
        objTrans = Nothing
        oRptClass = Nothing
        oRptColumns = Nothing

    End Sub

    ''' <summary>
    ''' Follows the same path as MMRptTaskTypeMst, except that the caller's sort description is
    ''' passed unchanged to the definition object's MMRptCPT4Mst.
    ''' </summary>
    Public Sub MMRptCPT4Mst(ByRef sSortByDesc As String)

        Dim sCaption As String
        Dim oFMRptClass As MITAREXFileMaintRpts
        Dim oRptColumns() As MITAREXReportColumns
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties


        oFMRptClass = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        oRptColumns = Nothing
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties


        ' One caption string is used for the server check, MMStartReport, ReportName,
        ' ReportOrigName and header slot 2, so all five must change together.
        If MMUseReportServer(10, "CPT4 Code Master") = True Then Exit Sub
        sCaption = "CPT4 Code Master"
        If MMStartReport(sCaption) = False Then Exit Sub

        'Initialize the report form
        InitPass(oFMRptClass)
        ' The sort description reaches the report only through this call; none of the later
        ' properties or headers use it.
        oFMRptClass.MMRptCPT4Mst(sSortByDesc)
        oFMRptClass.ReportColumns(oRptColumns)

        'Assign reference/properties to the report designer
        objTrans = oFMRptClass.TransType

        With oProp
            ' Drill type 21 marks the CPT4 listing, and ReportType 10 matches the value given to
            ' MMUseReportServer.
            .DrillType = 21
            .ReportName = "CPT4 Code Master"
            .ReportOrigName = "CPT4 Code Master"
            .ReportType = 10
        End With

        'Initialize the report form
        InitPass(objReport)

        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans
            .ReportProperties = oProp
            .ReportColumns(oRptColumns)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "CPT4 Code Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        'Exit Point
        objReport = Nothing
        oProp = Nothing
        objTrans = Nothing
        oFMRptClass = Nothing
        oRptColumns = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors MMRptCPT4Mst, using the ICDCM captions and drill type 22; sSortByDesc is passed to
    ''' MMRptICD9CMMst as is.
    ''' </summary>
    Public Sub MMRptICD9CMMst(ByRef sSortByDesc As String)

        Dim sCaption As String
        Dim oFMRptClass As MITAREXFileMaintRpts
        Dim oRptColumns() As MITAREXReportColumns
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties

        oFMRptClass = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        oRptColumns = Nothing
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties


        ' The caption text used here and below is "ICDCM Code Master", and the same string must
        ' appear in all five places it is used.
        If MMUseReportServer(10, "ICDCM Code Master") = True Then Exit Sub
        sCaption = "ICDCM Code Master"
        If MMStartReport(sCaption) = False Then Exit Sub

        'Initialize the report form
        InitPass(oFMRptClass)
        oFMRptClass.MMRptICD9CMMst(sSortByDesc)
        oFMRptClass.ReportColumns(oRptColumns)

        'Assign reference/properties to the report designer
        objTrans = oFMRptClass.TransType

        With oProp
            .DrillType = 22
            .ReportName = "ICDCM Code Master"
            .ReportOrigName = "ICDCM Code Master"
            .ReportType = 10
        End With

        'Initialize the report form
        InitPass(objReport)

        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans
            .ReportProperties = oProp
            .ReportColumns(oRptColumns)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "ICDCM Code Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        'Exit Point
        objReport = Nothing
        oProp = Nothing
        objTrans = Nothing
        oFMRptClass = Nothing
        oRptColumns = Nothing
    End Sub

    ''' <summary>
    ''' Serves two listings selected by sOption, either "Diagnosis Code Master" or "Diagnosis Code
    ''' Master With General Mappings". The string picks the server-check name, the caption, the
    ''' report names and header slot 2, and it is also passed to MMRptDiagnosis. Unlike the earlier
    ''' listings, this sub also reads temp tables, filter fields and filter SQL types, and it turns
    ''' on ReportPreFilter.
    ''' </summary>
    Public Sub MMRptDiagnosis(sOption As String)

        Dim sCaption As String
        Dim oFMRptClass As MITAREXFileMaintRpts
        Dim oFMTempTables() As BelraVo
        Dim oRptColumns() As MITAREXReportColumns
        Dim oRptFilters() As MITAREXRptFilterFields
        ' Byte array of filter SQL types; it starts as Nothing, goes to the definition object's
        ' ReportFilterSQLType and is then passed to objReport's method of the same name.
        Dim iSQLType() As Byte
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties

        oFMRptClass = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, _
                                       gcSecurity)
        oFMTempTables = Nothing
        oRptColumns = Nothing
        oRptFilters = Nothing
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                      gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties
        iSQLType = Nothing

        ' A value other than the two exact strings matches no case. In that case neither the
        ' server check nor MMStartReport runs, and the sub goes on to build the report with
        ' ReportName, ReportOrigName and header slot 2 left unset.
        Select Case sOption
            Case "Diagnosis Code Master"
                If MMUseReportServer(10, "Diagnosis Code Master") = True Then Exit Sub
            Case "Diagnosis Code Master With General Mappings"
                If MMUseReportServer(10, "Diagnosis Code Master With General Mappings") = True Then Exit Sub
        End Select

        ' This is a separate Select from the one above, so the report-server check for either
        ' option always comes before MMStartReport.
        Select Case sOption
            Case "Diagnosis Code Master"
                sCaption = "Diagnosis Code Master"
                If MMStartReport(sCaption) = False Then Exit Sub
            Case "Diagnosis Code Master With General Mappings"
                sCaption = "Diagnosis Code Master With General Mappings"
                If MMStartReport(sCaption) = False Then Exit Sub
        End Select

        'Initialize the report form
        InitPass(oFMRptClass)
        ' sOption is passed through first, and then temp tables, columns, filter fields and filter
        ' SQL types are read back in that order.
        oFMRptClass.MMRptDiagnosis(sOption)
        oFMRptClass.TempTables(oFMTempTables)
        oFMRptClass.ReportColumns(oRptColumns)
        oFMRptClass.ReportFilterFields(oRptFilters)
        oFMRptClass.ReportFilterSQLType(iSQLType)

        'Assign reference/properties to the report designer
        objTrans = oFMRptClass.TransType

        With oProp
            ' ReportPreFilter is set to True only in the three subs that supply filter fields
            ' (diagnosis, reason code and place of service); the other subs never set it.
            .ReportPreFilter = True
            .DrillType = 27
            Select Case sOption
                Case "Diagnosis Code Master"
                    .ReportName = "Diagnosis Code Master"
                    .ReportOrigName = "Diagnosis Code Master"
                Case "Diagnosis Code Master With General Mappings"
                    .ReportName = "Diagnosis Code Master With General Mappings"
                    .ReportOrigName = "Diagnosis Code Master With General Mappings"
            End Select
            .ReportType = 10
        End With

        'Initialize the report form
        InitPass(objReport)

        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans
            .ReportProperties = oProp
            ' Temp tables are given to objReport right after its properties and before the filter
            ' SQL types, columns and filter fields.
            .SetReportTempTable(oFMTempTables)
            .ReportFilterSQLType(iSQLType)
            .ReportColumns(oRptColumns)
            .ReportFilterFields(oRptFilters)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            Select Case sOption
                Case "Diagnosis Code Master"
                    .SetReportHeader(2, "Diagnosis Code Master", 1, Nothing)
                Case "Diagnosis Code Master With General Mappings"
                    .SetReportHeader(2, "Diagnosis Code Master With General Mappings", 1, Nothing)
            End Select
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        'Exit Point
        objReport = Nothing
        oProp = Nothing
        objTrans = Nothing
        oFMRptClass = Nothing
        oRptColumns = Nothing
        oFMTempTables = Nothing
        iSQLType = Nothing
        oRptFilters = Nothing

    End Sub

    ''' <summary>
    ''' Reason Code listing with filters. It is the only sub here that also reads transaction SQL
    ''' through TransSQL and passes it to objReport.ReportSQL. The definition method it calls is
    ''' MMRptReasonCodes, whose name differs from this sub's name.
    ''' </summary>
    Public Sub MMRptReasonCode()

        Dim sCaption As String
        Dim oFMRptClass As MITAREXFileMaintRpts
        Dim oFMTempTables() As BelraVo
        Dim oRptColumns() As MITAREXReportColumns
        Dim oRptFilters() As MITAREXRptFilterFields
        ' Array of MITAREXTransTSType; like the other arrays it starts as Nothing before TransSQL
        ' is called.
        Dim oTransSQL() As MITAREXTransTSType
        Dim iSQLType() As Byte
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties


        oFMRptClass = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, _
                                       gcSecurity)
        oFMTempTables = Nothing
        oRptColumns = Nothing
        oRptFilters = Nothing
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)


        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties
        iSQLType = Nothing
        oTransSQL = Nothing


        If MMUseReportServer(10, "Reason Code Master") = True Then Exit Sub
        sCaption = "Reason Code Master"
        If MMStartReport(sCaption) = False Then Exit Sub

        'Initialize the report form
        InitPass(oFMRptClass)
        oFMRptClass.MMRptReasonCodes()
        oFMRptClass.TempTables(oFMTempTables)
        ' TransSQL is read right after the temp tables, and the same order is repeated when both
        ' are passed to objReport below.
        oFMRptClass.TransSQL(oTransSQL)
        oFMRptClass.ReportColumns(oRptColumns)
        oFMRptClass.ReportFilterFields(oRptFilters)
        oFMRptClass.ReportFilterSQLType(iSQLType)

        'Assign reference/properties to the report designer
        objTrans = oFMRptClass.TransType

        With oProp
            .ReportPreFilter = True
            ' Drill type 44 marks the reason code listing; report type 10 again matches the
            ' server-check argument.
            .DrillType = 44
            .ReportName = "Reason Code Master"
            .ReportOrigName = "Reason Code Master"
            .ReportType = 10
        End With

        'Initialize the report form
        InitPass(objReport)

        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans
            .ReportProperties = oProp
            .SetReportTempTable(oFMTempTables)
            ' ReportSQL receives the TransSQL array after the temp tables and before the filter
            ' SQL types, columns and filters.
            .ReportSQL(oTransSQL)
            .ReportFilterSQLType(iSQLType)
            .ReportColumns(oRptColumns)
            .ReportFilterFields(oRptFilters)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Reason Code Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")


        'Exit Point
        objReport = Nothing
        oProp = Nothing
        objTrans = Nothing
        oFMRptClass = Nothing
        oRptColumns = Nothing
        oFMTempTables = Nothing
        iSQLType = Nothing
        oRptFilters = Nothing

    End Sub

    ''' <summary>
    ''' Place Of Service listing. It has the same shape as the diagnosis report but no option
    ''' switch: temp tables, columns, filter fields and filter SQL types come from the definition
    ''' object, ReportPreFilter is turned on and the drill type is 45.
    ''' </summary>
    Public Sub MMRptPlaceOfService()

        Dim sCaption As String
        Dim oFMRptClass As MITAREXFileMaintRpts
        Dim oFMTempTables() As BelraVo
        Dim oRptColumns() As MITAREXReportColumns
        Dim oRptFilters() As MITAREXRptFilterFields
        Dim iSQLType() As Byte
        Dim objReport As SydeNia
        Dim objTrans As MITAREXTransType
        Dim oProp As MITAREXRptProperties

        oFMRptClass = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        oFMTempTables = Nothing
        oRptColumns = Nothing
        oRptFilters = Nothing
        objReport = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        'Open transaction class
        objTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties
        iSQLType = Nothing

        ' The 10 passed here matches the ReportType set below, and a True return ends the sub
        ' before InitPass.
        If MMUseReportServer(10, "Place Of Service Master") = True Then Exit Sub
        sCaption = "Place Of Service Master"
        If MMStartReport(sCaption) = False Then Exit Sub

        'Initialize the report form
        InitPass(oFMRptClass)
        oFMRptClass.MMRptPlaceOfService()
        oFMRptClass.TempTables(oFMTempTables)
        oFMRptClass.ReportColumns(oRptColumns)
        oFMRptClass.ReportFilterFields(oRptFilters)
        oFMRptClass.ReportFilterSQLType(iSQLType)

        'Assign reference/properties to the report designer
        objTrans = oFMRptClass.TransType

        With oProp
            .ReportPreFilter = True
            .DrillType = 45
            .ReportName = "Place Of Service Master"
            .ReportOrigName = "Place Of Service Master"
            .ReportType = 10
        End With

        'Initialize the report form
        InitPass(objReport)

        With objReport
            .MDIParent = GetParentForm()
            .Trans = objTrans
            .ReportProperties = oProp
            ' Temp tables are handed to objReport before the filter SQL types, columns and filter
            ' fields, the same order used in the diagnosis report.
            .SetReportTempTable(oFMTempTables)
            .ReportFilterSQLType(iSQLType)
            .ReportColumns(oRptColumns)
            .ReportFilterFields(oRptFilters)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Place Of Service Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        ' Resets the mouse pointer after Go returns; the early returns above skip this.
        SetMousePointer("UNSET")

        'Exit Point
        objReport = Nothing
        oProp = Nothing
        objTrans = Nothing
        oFMRptClass = Nothing
        oRptColumns = Nothing
        oFMTempTables = Nothing
        iSQLType = Nothing
        oRptFilters = Nothing

    End Sub
#End Region

End Module
