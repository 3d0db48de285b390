' Launches six reports through one shared sequence: EHR and external manual charge processing
' (pending and history), Alerts, and BBP Schedule. Each routine first asks MMUseReportServer, with
' report type 7 and its title, whether the report server takes the report, and returns at once if
' so. It also returns if MMStartReport refuses the title. Otherwise a MITAREXGeneralRpts object
' runs a report-specific builder and then hands back SQL, temp tables, columns, filter fields,
' filter SQL types and a trans type. These are given to a SydeNia designer along with a
' MITAREXRptProperties object and headers, and Go is called. The routines keep no state of their
' own; both objects are built from the same module-level gc objects.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.TempTables


Partial Public Module modReportListings

    ''' <summary>
    ''' Builds the EHR manual charge processing history report. The True passed to
    ''' MMRptEMRManualChargeProcessing selects the history variant, and
    ''' MMRptEMRManualChargeProcessingPending calls the same builder with False.
    ''' </summary>
    Public Sub MMRptEMRManualChargeProcessingHistory()

        ' The builder and the designer are both constructed before the early-exit checks, so they
        ' are created even when the routine returns without running the report.
        Dim GeneralReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' These arrays start as Nothing and are handed to the GeneralReports calls below. Whatever
        ' they hold afterward is passed on to the designer as it stands.
        Dim strSQL() As MITAREXTransTSType = Nothing
        Dim strTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim ReportFilterFields() As MITAREXRptFilterFields = Nothing
        ' The license argument is a Nothing cast to ZENREROLicense, which gives it a type for
        ' constructor overload resolution. The final argument is an untyped Nothing.
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim objTransType As New MITAREXTransType
        Dim EMRRptProperties As New MITAREXRptProperties
        Dim ReportFilterSQLType() As Byte = Nothing

        ' Exit if the report server handles the report
        If MMUseReportServer(7, "EHR Manual Charge Processing History") Then
            ' The 7 given to MMUseReportServer matches the ReportType set on the properties below.
            ' A True result ends the routine before MMStartReport, so neither the designer setup
            ' nor the mouse-pointer reset runs.
            Exit Sub
        End If


        ' Start
        If Not MMStartReport("EHR Manual Charge Processing History") Then
            ' A False from MMStartReport also ends the routine early. The same title string is
            ' used for the server check, this call, both property names and the title header.
            Exit Sub
        End If

        ' Get print criteria
        modSupport.InitPass(GeneralReports)
        With GeneralReports
            ' The builder runs before the getters that follow, because they read back what it
            ' prepared for this report. True selects the processed (history) variant.
            .MMRptEMRManualChargeProcessing(True)
            .TransSQL(strSQL)
            .TempTables(strTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(ReportFilterSQLType)
            ' TransType is read only after the builder has run, so it belongs to the report just
            ' prepared, not to a fresh MITAREXGeneralRpts.
            objTransType = .TransType
        End With

        ' Set needed report properties here
        With EMRRptProperties
            ' Pre-filtering is switched on for every report in this module. DrillType 9 is shared
            ' by the four manual charge reports, while Alerts and BBP Schedule use 92.
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "EHR Manual Charge Processing History"
            .ReportOrigName = "EHR Manual Charge Processing History"
            ' ReportType 7 repeats the value passed to MMUseReportServer at the top of the
            ' routine. ReportName and ReportOrigName carry the same title.
            .ReportType = 7
        End With

        ' InitPass is applied to the designer just as it was to GeneralReports, before any
        ' designer member is set.
        modSupport.InitPass(rptDesigner)
        With rptDesigner
            ' Attaches the designer to whatever form GetParentForm returns.
            .MDIParent = GetParentForm()
            .Trans = objTransType
            .ReportProperties = EMRRptProperties
            ' The designer receives the temp tables, SQL, filter SQL types, filter fields and
            ' columns produced by GeneralReports, in this fixed order. Trans and ReportProperties
            ' are assigned before any of them.
            .SetReportTempTable(strTempTables)
            .ReportSQL(strSQL)
            .ReportFilterSQLType(ReportFilterSQLType)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)

            ' Set Header and Footer
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, vbNullString)
            ' The preceding header call fills slot 6 with the practice preference stored under key
            ' 1984, converted with CStr. This call fills slot 2 with the report title, using the
            ' same third argument 1 and vbNullString.
            .SetReportHeader(2, "EHR Manual Charge Processing History", 1, vbNullString)
            ' Only the four manual charge reports add this Confidential footer. Alerts and BBP
            ' Schedule set headers only.
            .SetReportFooter(1, "Confidential", 0)

            ' Go
            .Go()

        End With

        ' Normal mouse pointer
        modSupport.SetMousePointer("UNSET")

        ' These references are released only on the path that reached Go. The two early exits
        ' return before any cleanup or pointer reset.
        rptDesigner = Nothing
        EMRRptProperties = Nothing
        objTransType = Nothing
        GeneralReports = Nothing
        ReportColumns = Nothing
        strSQL = Nothing
        strTempTables = Nothing
        ReportFilterSQLType = Nothing
        ReportFilterFields = Nothing

    End Sub

    ' Description:  View external manual charges that are pending processing.
    ' Parameters:   N/A
    ' Returns:      N/A
    ' Calls:
    ' Created:      09/12/2012

    Public Sub MMRptExtManualChargeProcessingPending()

        Dim GeneralReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim strSQL() As MITAREXTransTSType = Nothing
        Dim strTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim ReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim objTransType As New MITAREXTransType
        Dim EMRRptProperties As New MITAREXRptProperties
        Dim ReportFilterSQLType() As Byte = Nothing

        ' Exit if the report server handles the report
        If MMUseReportServer(7, "Ext Manual Charge Processing Pending") Then
            Exit Sub
        End If


        ' Start
        If Not MMStartReport("Ext Manual Charge Processing Pending") Then
            Exit Sub
        End If

        ' Get print criteria
        modSupport.InitPass(GeneralReports)
        With GeneralReports
            ' False selects the pending variant of the external builder.
            ' MMRptExtManualChargeProcessingHistory calls the same method with True.
            .MMRptExtManualChargeProcessing(False)
            .TransSQL(strSQL)
            .TempTables(strTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(ReportFilterSQLType)
            objTransType = .TransType
        End With

        ' Set needed report properties here
        With EMRRptProperties
            .ReportPreFilter = True
            ' The property values match the EHR manual charge reports; only the titles differ.
            .DrillType = 9
            .ReportName = "Ext Manual Charge Processing Pending"
            .ReportOrigName = "Ext Manual Charge Processing Pending"
            .ReportType = 7
        End With

        modSupport.InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = objTransType
            .ReportProperties = EMRRptProperties
            .SetReportTempTable(strTempTables)
            .ReportSQL(strSQL)
            .ReportFilterSQLType(ReportFilterSQLType)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)

            ' Set Header and Footer
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, vbNullString)
            ' The title header text is the same string used for the server check, the start call
            ' and both property names in this routine.
            .SetReportHeader(2, "Ext Manual Charge Processing Pending", 1, vbNullString)
            .SetReportFooter(1, "Confidential", 0)

            ' Go
            .Go()

        End With

        ' Normal mouse pointer
        modSupport.SetMousePointer("UNSET")

        ' Cleanup runs only after Go returns and the mouse pointer has been unset.
        rptDesigner = Nothing
        EMRRptProperties = Nothing
        objTransType = Nothing
        GeneralReports = Nothing
        ReportColumns = Nothing
        strSQL = Nothing
        strTempTables = Nothing
        ReportFilterSQLType = Nothing
        ReportFilterFields = Nothing

    End Sub

    ' Description:  View external manual charges that have been processed.
    ' Parameters:   N/A
    ' Returns:      N/A
    ' Calls:
    ' Created:      09/12/2012

    Public Sub MMRptExtManualChargeProcessingHistory()

        Dim GeneralReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim strSQL() As MITAREXTransTSType = Nothing
        Dim strTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim ReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim objTransType As New MITAREXTransType
        Dim EMRRptProperties As New MITAREXRptProperties
        Dim ReportFilterSQLType() As Byte = Nothing

        ' Exit if the report server handles the report
        If MMUseReportServer(7, "Ext Manual Charge Processing History") Then
            Exit Sub
        End If


        ' Start
        If Not MMStartReport("Ext Manual Charge Processing History") Then
            Exit Sub
        End If

        ' Get print criteria
        modSupport.InitPass(GeneralReports)
        With GeneralReports
            ' True selects the history variant of the external builder, mirroring how the EHR
            ' history routine calls its builder.
            .MMRptExtManualChargeProcessing(True)
            .TransSQL(strSQL)
            .TempTables(strTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(ReportFilterSQLType)
            objTransType = .TransType
        End With

        ' Set needed report properties here
        With EMRRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Ext Manual Charge Processing History"
            .ReportOrigName = "Ext Manual Charge Processing History"
            .ReportType = 7
        End With

        modSupport.InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = objTransType
            .ReportProperties = EMRRptProperties
            .SetReportTempTable(strTempTables)
            .ReportSQL(strSQL)
            .ReportFilterSQLType(ReportFilterSQLType)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)

            ' Set Header and Footer
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, vbNullString)
            .SetReportHeader(2, "Ext Manual Charge Processing History", 1, vbNullString)
            ' The footer matches the other manual charge reports: slot 1, the text Confidential,
            ' and a final argument of 0.
            .SetReportFooter(1, "Confidential", 0)

            ' Go
            .Go()

        End With

        ' Normal mouse pointer
        modSupport.SetMousePointer("UNSET")

        ' As in the sibling routines, the references are cleared only on the normal path through
        ' Go.
        rptDesigner = Nothing
        EMRRptProperties = Nothing
        objTransType = Nothing
        GeneralReports = Nothing
        ReportColumns = Nothing
        strSQL = Nothing
        strTempTables = Nothing
        ReportFilterSQLType = Nothing
        ReportFilterFields = Nothing

    End Sub

    ' Description:  View EHR Manual charges that are pending processing.
    ' Parameters:   N/A
    ' Returns:      N/A
    ' Calls:
    ' Created:      09/12/2012

    Public Sub MMRptEMRManualChargeProcessingPending()

        Dim GeneralReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim strSQL() As MITAREXTransTSType = Nothing
        Dim strTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim ReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim objTransType As New MITAREXTransType
        Dim EMRRptProperties As New MITAREXRptProperties
        Dim ReportFilterSQLType() As Byte = Nothing

        ' Exit if the report server handles the report
        If MMUseReportServer(7, "EHR Manual Pending Charges") Then
            ' This routine uses the title EHR Manual Pending Charges, which is worded differently
            ' from its siblings. It is used consistently for the server check, the start call,
            ' both property names and the header.
            Exit Sub
        End If


        ' Start
        If Not MMStartReport("EHR Manual Pending Charges") Then
            Exit Sub
        End If

        ' Get print criteria
        modSupport.InitPass(GeneralReports)
        With GeneralReports
            ' False selects pending charges from the same EHR builder that the history report
            ' calls with True.
            .MMRptEMRManualChargeProcessing(False)
            .TransSQL(strSQL)
            .TempTables(strTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(ReportFilterSQLType)
            objTransType = .TransType
        End With

        ' Set needed report properties here
        With EMRRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "EHR Manual Pending Charges"
            .ReportOrigName = "EHR Manual Pending Charges"
            .ReportType = 7
        End With

        modSupport.InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = objTransType
            .ReportProperties = EMRRptProperties
            .SetReportTempTable(strTempTables)
            .ReportSQL(strSQL)
            .ReportFilterSQLType(ReportFilterSQLType)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)

            ' Set Header and Footer
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, vbNullString)
            .SetReportHeader(2, "EHR Manual Pending Charges", 1, vbNullString)
            ' Same footer as the other manual charge reports. It is set after both headers and
            ' before Go.
            .SetReportFooter(1, "Confidential", 0)

            ' Go
            .Go()

        End With

        ' Normal mouse pointer
        modSupport.SetMousePointer("UNSET")

        ' Releases the locals after Go returns; the early exits above skip this block.
        rptDesigner = Nothing
        EMRRptProperties = Nothing
        objTransType = Nothing
        GeneralReports = Nothing
        ReportColumns = Nothing
        strSQL = Nothing
        strTempTables = Nothing
        ReportFilterSQLType = Nothing
        ReportFilterFields = Nothing


    End Sub

    ' Description:  List Alert Events.
    ' Parameters:   N/A
    ' Returns:      N/A
    ' Calls:
    ' Created:      09/28/2012

    Public Sub MMRptAlerts()

        Dim GeneralReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim strSQL() As MITAREXTransTSType = Nothing
        Dim strTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim ReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim objTransType As New MITAREXTransType
        Dim EMRRptProperties As New MITAREXRptProperties
        Dim ReportFilterSQLType() As Byte = Nothing

        ' Exit if the report server handles the report
        If MMUseReportServer(7, "Alerts") Then
            Exit Sub
        End If


        ' Start
        If Not MMStartReport("Alerts") Then
            Exit Sub
        End If

        ' Get print criteria
        modSupport.InitPass(GeneralReports)
        With GeneralReports
            ' MMRptAlerts takes no flag. The getters that follow read back the SQL, temp tables
            ' and layout it prepared.
            .MMRptAlerts()
            .TransSQL(strSQL)
            .TempTables(strTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(ReportFilterSQLType)
            objTransType = .TransType
        End With

        ' Set needed report properties here
        With EMRRptProperties
            .ReportPreFilter = True
            .ReportName = "Alerts"
            .ReportOrigName = "Alerts"
            .ReportType = 7
            ' DrillType 92 is set here after the names and type; assignment order within this
            ' block does not change the values. BBP Schedule uses the same 92.
            .DrillType = 92
        End With

        modSupport.InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = objTransType
            .ReportProperties = EMRRptProperties
            .SetReportTempTable(strTempTables)
            .ReportSQL(strSQL)
            .ReportFilterSQLType(ReportFilterSQLType)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)
            ' Set Header
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, vbNullString)
            ' Only the two headers are set here. Unlike the manual charge reports, no footer is
            ' added before Go.
            .SetReportHeader(2, "Alerts", 1, vbNullString)

            ' Go is the final designer call, made once every setter, the column list and the
            ' headers are in place.
            .Go()

        End With

        ' Normal mouse pointer
        modSupport.SetMousePointer("UNSET")

        rptDesigner = Nothing
        EMRRptProperties = Nothing
        objTransType = Nothing
        GeneralReports = Nothing
        ReportColumns = Nothing
        strSQL = Nothing
        strTempTables = Nothing
        ReportFilterSQLType = Nothing
        ' References are cleared only after Go and the pointer reset have run.
        ReportFilterFields = Nothing

    End Sub

    ' Description:  Rpt BBP Schedule.
    ' Parameters:   N/A
    ' Returns:      N/A
    ' Calls:
    ' Created:      02/07/2013

    Public Sub MMRptBBPSchedule()

        Dim GeneralReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim strSQL() As MITAREXTransTSType = Nothing
        Dim strTempTables() As BelraVo = Nothing
        Dim ReportColumns() As MITAREXReportColumns = Nothing
        Dim ReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim objTransType As New MITAREXTransType
        Dim EMRRptProperties As New MITAREXRptProperties
        Dim ReportFilterSQLType() As Byte = Nothing

        '  Call report server
        If MMUseReportServer(7, "BBP Schedule") Then
            Exit Sub
        End If

        '  Start
        If Not MMStartReport("BBP Schedule") Then
            Exit Sub
        End If

        '  Get print criteria
        modSupport.InitPass(GeneralReports)
        With GeneralReports
            '********************************************************
            '  SET UP SELECT SQL OBJECTS: start
            '********************************************************
            .MMRptBBPSchedule()
            '********************************************************
            '  SET UP SELECT SQL OBJECTS: end
            '********************************************************
            .TransSQL(strSQL)
            ' TransSQL and the remaining getters run after MMRptBBPSchedule inside the marked
            ' block, so they return the BBP schedule setup and not that of another report.
            .TempTables(strTempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(ReportFilterSQLType)
            objTransType = .TransType
        End With

        '  Set needed report properties here
        With EMRRptProperties
            .ReportPreFilter = True
            .ReportName = "BBP Schedule"
            .ReportOrigName = "BBP Schedule"
            .ReportType = 7
            ' Pre-filter, ReportType 7 and DrillType 92 match the Alerts report.
            .DrillType = 92
        End With

        modSupport.InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = objTransType
            .ReportProperties = EMRRptProperties
            .SetReportTempTable(strTempTables)
            .ReportSQL(strSQL)
            .ReportFilterSQLType(ReportFilterSQLType)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)
            '  Set Header
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, vbNullString)
            ' As with Alerts, no footer is set after the two headers.
            .SetReportHeader(2, "BBP Schedule", 1, vbNullString)

            '  Go
            .Go()
        End With

        '  Normal mouse pointer
        modSupport.SetMousePointer("UNSET")

        ' Cleared only once Go has returned and the mouse pointer is back to normal.
        rptDesigner = Nothing
        EMRRptProperties = Nothing
        objTransType = Nothing
        GeneralReports = Nothing
        ReportColumns = Nothing
        strSQL = Nothing
        strTempTables = Nothing
        ReportFilterSQLType = Nothing
        ReportFilterFields = Nothing

    End Sub

End Module
