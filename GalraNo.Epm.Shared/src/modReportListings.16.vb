' Builds and runs listing reports. Each public method first offers the report to MMUseReportServer
' and then asks MMStartReport whether to go on. Only after both checks does it fill a financial,
' claims or file-maintenance definition object and read back its parts. Those parts go to a
' SydeNia designer, together with a MITAREXRptProperties set up here, and the designer's Go call
' runs the report. The encounter, encounter-rate and UB methods pass SQL, temp tables, columns,
' filter fields, filter SQL types and the transaction type; the code-table, master-list, agency
' and enterprise methods pass only columns and the transaction type.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.MainApplication.Common.modAppLogger
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common.modCommon
Imports GalraNo.Epm.Components.AppHelper.modAppHelper
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.[Shared].Licensing.License

Partial Public Module modReportListings

    ' Y2K Reviewed 10/31/98
    Public Sub MMRptEncounters(ByRef sTitle As String, ByRef sStatus As String, ByRef yDateRange As Byte)

        ' The financial definition object is built with gcTransMisc; the claims and
        ' file-maintenance objects further down are built without it.
        Dim rptFinancial As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim aTransSQL() As MITAREXTransTSType = Nothing
        Dim aTempTables() As BelraVo = Nothing
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim aFilterFields() As MITAREXRptFilterFields = Nothing
        ' The designer gets a Nothing cast to ZENREROLicense and a Nothing last argument; every
        ' method in this module builds it the same way.
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties
        Dim aFilterSQLType() As Byte = Nothing
        ' The report number for the server check is 3 unless the title matches one of two exact
        ' names. For example, "Unduplicated Patients" gives 35, "Encounters Listing" gives 5, and
        ' any other title stays at 3.
        Dim reportShort As Short = 3
        If StrComp(sTitle, "Encounters Listing") = 0 Then
            reportShort = 5
        ElseIf StrComp(sTitle, "Unduplicated Patients") = 0 Then
            reportShort = 35
        End If

        ' When MMUseReportServer returns True nothing below runs, including the SetMousePointer
        ' call at the end.
        If MMUseReportServer(reportShort, sTitle) Then
            Exit Sub
        End If

        ' A False result from MMStartReport ends the method before the definition object is filled
        ' or the designer is touched.
        If Not MMStartReport(sTitle) Then
            Exit Sub
        End If

        InitPass(rptFinancial)
        ' The build call must come before the getters below; it gets the caller's title, status
        ' and date range code by reference.
        rptFinancial.MMRptEncounters(sTitle, sStatus, yDateRange)
        ' Each getter is given an array that starts as Nothing, and the designer later receives
        ' these arrays as they stand after the calls.
        rptFinancial.TransSQL(aTransSQL)
        rptFinancial.TempTables(aTempTables)
        rptFinancial.ReportColumns(aColumns)
        rptFinancial.ReportFilterFields(aFilterFields)
        rptFinancial.ReportFilterSQLType(aFilterSQLType)
        ' This replaces the MITAREXTransType created on the Dim line with the one the definition
        ' object exposes, so the instance made at declaration is never passed on.
        transType = rptFinancial.TransType

        With rptProperties
            .ReportPreFilter = True
            ' DrillType differs per report (9 here; 2, 11, 12 and 67 elsewhere), while the
            ' code-table and master-list reports leave it unset.
            .DrillType = 9
            .ReportName = sTitle
            .ReportOrigName = sTitle
            ' SubTotalCount and the two total captions are set only here and in the UB
            ' payer/location report.
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            ' This repeats the title-to-number mapping used for reportShort, so ReportType matches
            ' the number given to MMUseReportServer; a change to one branch needs the same change
            ' in the other.
            If StrComp(sTitle, "Encounters Listing") = 0 Then
                .ReportType = 5
            ElseIf StrComp(sTitle, "Unduplicated Patients") = 0 Then
                .ReportType = 35
            Else
                .ReportType = 3
            End If

            ' Only the two financial reports in this module set a level of detail.
            .ReportLevel = ReportLevelOfDetail.Detail
        End With

        ' InitPass is applied to the designer, as it was to the definition object, before any
        ' designer property is set.
        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            ' The temp tables go in before the SQL, filter types, columns and filter fields, in
            ' the same order in every method that passes the full set.
            .SetReportTempTable(aTempTables)
            .ReportSQL(aTransSQL)
            .ReportFilterSQLType(aFilterSQLType)
            .ReportColumns(aColumns)
            .ReportFilterFields(aFilterFields)
            ' Header slot 1 carries the title and slot 2 the date line; the ^1 markers in slot 2
            ' are passed as plain text and nothing here supplies values for them.
            .SetReportHeader(1, sTitle, 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            ' The footer call takes 0 as its third argument where the header calls take 1, and it
            ' has no fourth argument.
            .SetReportFooter(1, "Confidential", 0)
            ' Go runs the report with everything set above, and the lines after it run only once
            ' it returns.
            .Go()
        End With

        ' This is reached only when both checks passed; the early Exit Sub paths skip it.
        SetMousePointer("UNSET")

        ' These lines drop the references after Go returns; all are locals, so the same release
        ' happens anyway when the method ends.
        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptFinancial = Nothing
        aColumns = Nothing
        aTransSQL = Nothing
        aTempTables = Nothing
        aFilterFields = Nothing
        aFilterSQLType = Nothing

    End Sub
    ''' <summary>
    ''' Same flow as MMRptEncounters but with a fixed title and report number 3; the only input is
    ''' the date range code, which is passed on to the financial object's MMRptEncounterRates.
    ''' </summary>
    Public Sub MMRptEncounterRates(ByRef yDateRange As Byte)


        Dim rptFinancial As New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim aTransSQL() As MITAREXTransTSType = Nothing
        Dim aTempTables() As BelraVo = Nothing
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim aFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties
        Dim aFilterSQLType() As Byte = Nothing
        ' The title "Multiple Encounter Rates Per Day" is written out in each call and property
        ' below, so a rename must change every copy.
        If MMUseReportServer(3, "Multiple Encounter Rates Per Day") Then
            Exit Sub
        End If

        If Not MMStartReport("Multiple Encounter Rates Per Day") Then
            Exit Sub
        End If

        InitPass(rptFinancial)
        rptFinancial.MMRptEncounterRates(yDateRange)
        rptFinancial.TransSQL(aTransSQL)
        rptFinancial.TempTables(aTempTables)
        rptFinancial.ReportColumns(aColumns)
        rptFinancial.ReportFilterFields(aFilterFields)
        rptFinancial.ReportFilterSQLType(aFilterSQLType)
        transType = rptFinancial.TransType

        With rptProperties
            .ReportPreFilter = True
            ' DrillType 2 with ReportType 3, and no subtotal or total captions are set for this
            ' report.
            .DrillType = 2
            .ReportName = "Multiple Encounter Rates Per Day"
            .ReportOrigName = "Multiple Encounter Rates Per Day"
            .ReportType = 3
            .ReportLevel = ReportLevelOfDetail.Detail
        End With

        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            .SetReportTempTable(aTempTables)
            .ReportSQL(aTransSQL)
            .ReportFilterSQLType(aFilterSQLType)
            .ReportColumns(aColumns)
            .ReportFilterFields(aFilterFields)
            .SetReportHeader(1, "Multiple Encounter Rates Per Day", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptFinancial = Nothing
        aColumns = Nothing
        aTransSQL = Nothing
        aTempTables = Nothing
        aFilterFields = Nothing
        aFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' This is a claims report with no parameters, and report number 10 serves both the server
    ''' check and ReportType.
    ''' </summary>
    Public Sub MMRptUB92PayerLocationInfo()

        ' The claims definition object takes five arguments, without gcTransMisc.
        Dim rptClaims As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aTransSQL() As MITAREXTransTSType = Nothing
        Dim aTempTables() As BelraVo = Nothing
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim aFilterFields() As MITAREXRptFilterFields = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties
        Dim aFilterSQLType() As Byte = Nothing

        If MMUseReportServer(10, "UB Payer/Location Information") Then
            Exit Sub
        End If

        If Not MMStartReport("UB Payer/Location Information") Then
            Exit Sub
        End If

        InitPass(rptClaims)
        rptClaims.MMRptUB92PayerLocationInfo()
        rptClaims.TransSQL(aTransSQL)
        rptClaims.TempTables(aTempTables)
        rptClaims.ReportColumns(aColumns)
        rptClaims.ReportFilterFields(aFilterFields)
        rptClaims.ReportFilterSQLType(aFilterSQLType)
        transType = rptClaims.TransType

        With rptProperties
            .ReportPreFilter = True
            ' DrillType 11; header slot 2 still reads "From ^1 to ^1" even though this method
            ' receives no date range.
            .DrillType = 11
            .ReportName = "UB Payer/Location Information"
            .ReportOrigName = "UB Payer/Location Information"
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            .ReportType = 10
        End With

        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            .SetReportTempTable(aTempTables)
            .ReportSQL(aTransSQL)
            .ReportFilterSQLType(aFilterSQLType)
            .ReportColumns(aColumns)
            .ReportFilterFields(aFilterFields)
            .SetReportHeader(1, "UB Payer/Location Information", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptClaims = Nothing
        aColumns = Nothing
        aTransSQL = Nothing
        aTempTables = Nothing
        aFilterFields = Nothing
        aFilterSQLType = Nothing

    End Sub
    ' Y2K Reviewed 10/29/98
    Public Sub MMRptCodeTables(ByRef sTitle As String, ByRef sCodeTableName As String)

        ' The file-maintenance object is asked only for columns and the transaction type; no temp
        ' tables, SQL, filter fields or filter types are read or given to the designer.
        Dim rptGeneric As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties
        ' The server check and MMStartReport use the fixed name "Code Tables", while ReportName,
        ' ReportOrigName and header slot 2 use the caller's sTitle.
        If MMUseReportServer(10, "Code Tables") Then
            Exit Sub
        End If

        If Not MMStartReport("Code Tables") Then
            Exit Sub
        End If

        InitPass(rptGeneric)
        ' sCodeTableName reaches only the definition object and appears in no header.
        rptGeneric.MMRptCodeTables(sTitle, sCodeTableName)
        rptGeneric.ReportColumns(aColumns)
        transType = rptGeneric.TransType

        ' Neither ReportPreFilter nor DrillType is set for this report.
        With rptProperties
            .ReportName = sTitle
            .ReportOrigName = sTitle
            .ReportType = 10
        End With

        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            .ReportColumns(aColumns)
            ' Header slot 6 shows the practice's Facility preference, read through gcODBC each
            ' time the report runs; slot 1 then gives the fixed heading and slot 2 the caller's
            ' title.
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Facility, False), 1, Nothing)
            .SetReportHeader(1, "Code Table", 1, Nothing)
            .SetReportHeader(2, sTitle, 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptGeneric = Nothing
        aColumns = Nothing

    End Sub
    ' Y2K Reviewed 10/29/98
    Public Sub MMRptMasterLists(ByRef sTitle As String, ByRef sMasterListName As String)
        ' This mirrors MMRptCodeTables, using "Master List" as the fixed name for the checks and
        ' heading and passing sMasterListName to the definition object.
        Dim rptGeneric As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties

        ' As with code tables, the fixed name "Master List" is used for the checks even though the
        ' caller's sTitle names the report.
        If MMUseReportServer(10, "Master List") Then
            Exit Sub
        End If

        If Not MMStartReport("Master List") Then
            Exit Sub
        End If

        InitPass(rptGeneric)
        rptGeneric.MMRptMasterLists(sTitle, sMasterListName)
        rptGeneric.ReportColumns(aColumns)
        transType = rptGeneric.TransType

        With rptProperties
            .ReportName = sTitle
            .ReportOrigName = sTitle
            .ReportType = 10
        End With

        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            .ReportColumns(aColumns)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Facility, False), 1, Nothing)
            .SetReportHeader(1, "Master List", 1, Nothing)
            .SetReportHeader(2, sTitle, 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptGeneric = Nothing
        aColumns = Nothing

    End Sub
    Public Sub MMRptAgencyMst()


        ' This is a fixed-name report: "Agency Master" is used for the server check, the start
        ' check, both property names and header slot 2.
        Dim rptFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties
        If MMUseReportServer(10, "Agency Master") Then
            Exit Sub
        End If

        If Not MMStartReport("Agency Master") Then
            Exit Sub
        End If

        InitPass(rptFileMaint)
        rptFileMaint.MMRptAgencyMst()
        rptFileMaint.ReportColumns(aColumns)
        transType = rptFileMaint.TransType

        With rptProperties
            ' DrillType 12 is set here, unlike the code-table and master-list reports.
            .DrillType = 12
            .ReportName = "Agency Master"
            .ReportOrigName = "Agency Master"
            .ReportType = 10
        End With

        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            .ReportColumns(aColumns)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Facility, False), 1, Nothing)
            ' The agency and enterprise reports share the "Master File" heading in slot 1 and
            ' differ only in slot 2.
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Agency Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptFileMaint = Nothing
        aColumns = Nothing

    End Sub
    Public Sub MMRptEnterprise()


        ' These are the same steps as MMRptAgencyMst, with the name "Enterprise Preferences" and
        ' DrillType 67.
        Dim rptFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aColumns() As MITAREXReportColumns = Nothing
        Dim rptDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transType As New MITAREXTransType
        Dim rptProperties As New MITAREXRptProperties

        If MMUseReportServer(10, "Enterprise Preferences") Then
            Exit Sub
        End If

        If Not MMStartReport("Enterprise Preferences") Then
            Exit Sub
        End If

        InitPass(rptFileMaint)
        ' The build call takes no arguments, and the columns are read only after it returns.
        rptFileMaint.MMRptEnterprise()
        rptFileMaint.ReportColumns(aColumns)
        transType = rptFileMaint.TransType

        With rptProperties
            .DrillType = 67
            .ReportName = "Enterprise Preferences"
            .ReportOrigName = "Enterprise Preferences"
            .ReportType = 10
        End With

        InitPass(rptDesigner)
        With rptDesigner
            .MDIParent = GetParentForm()
            .Trans = transType
            .ReportProperties = rptProperties
            ' Only columns are passed to the designer, as in the other file-maintenance reports.
            .ReportColumns(aColumns)
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Facility, False), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Enterprise Preferences", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        rptDesigner = Nothing
        rptProperties = Nothing
        transType = Nothing
        rptFileMaint = Nothing
        aColumns = Nothing

    End Sub

End Module
